' Builds filter criteria for a batch summary report and a sales summary report. Each choice is
' stored in the inherited FilterArguments state, keyed by a view name and a field name. Each field
' has two entry points that write the same key: a Set method, where the caller supplies the
' readable description, and a property, whose setter builds the description from the value. Every
' filter passes the base class a DbType, an operator and readable text such as "Season = 4". Batch
' summary on/off options are kept as custom filters instead, with no view or column.
Imports Torvovia.Core
Imports DorleZa.Models
Imports FP.Core
Imports System.ServiceModel
Imports Z.BulkOperations
Imports DorleZa.MYOBEndPoint
Imports Environment = System.Environment
Imports Torvovia.Interfaces.IDRID
Imports Torvovia.Interfaces
Imports DorleZa.Models.TemperatureSummaryParameterFile
Imports DorleZa.Models.BatchRepackFile
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Models.ProducerPaymentParameterFile

Partial Public Class ReportDataFactory
    Implements IReportDataFactory

#Region "BatchSummaryCriteriaArguments"

    Partial Public Class BatchSummaryCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Every field filter in BatchSummaryCriteriaArguments uses this view as its table key,
        ''' except the packrun start dates, which use vw_BatchSummaryPackout. It must be a Const
        ''' because the RadPropertyKey attributes below use it, and attribute arguments have to be
        ''' constants.
        ''' </summary>
        Public Const ViewTableName As String = "vw_BatchSummary"

        ''' <summary>
        ''' The getter reads the stored DynamicFilterParameter for HarvestDate. The setter hands the
        ''' type ID to SetDynamicFilter with DateTime as the column type.
        ''' </summary>
        Public Property HarvestDateDynamicParameterTypeID As String
            Get
                Dim paramInfo As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "HarvestDate")
                ' When no dynamic harvest filter is stored, an empty string comes back rather than
                ' Nothing, so callers can compare against String.Empty.
                If paramInfo Is Nothing Then Return String.Empty
                Return paramInfo.DynamicParameterTypeID
            End Get
            Set(value As String)
                ' The parameter name passed here is the field name itself, not the from/to names
                ' that FromHarvestDate and ToHarvestDate build with GetFromParameterName and
                ' GetToParameterName.
                SetDynamicFilter(ViewTableName, "HarvestDate", DbType.DateTime, value, "HarvestDate")
            End Set
        End Property

        ''' <summary>
        ''' Sets both harvest bounds in one call and passes one description per bound. Each
        ''' description is the label and operator followed by ToShortDateString, so its date format
        ''' follows the current culture.
        ''' </summary>
        Public Sub SetHarvestDateDateRange(fromDate As Date, toDate As Date)
            SetDateRange(ViewTableName, "HarvestDate", fromDate, toDate, "Harvest Date >= " & fromDate.ToShortDateString, "Harvest Date <= " & toDate.ToShortDateString)
        End Sub

        ''' <summary>
        ''' Lower harvest bound. Constants.EmptyDateValue is passed as the fallback, so callers
        ''' detect an unset bound by comparing with that constant, not with Nothing or
        ''' Date.MinValue.
        ''' </summary>
        Public Property FromHarvestDate() As Date
            Get
                ' Harvest bounds use the HarvestDate column as the field and
                ' GetFromParameterName("HarvestDate") as the parameter name. The getter and setter
                ' must keep using the same name.
                Return GetFilterValue(ViewTableName, "HarvestDate", GetFromParameterName("HarvestDate"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' Written with ">=" under the from-parameter name, so the lower bound and the
                ' upper bound share the HarvestDate field but each has its own parameter name.
                SetFilter(ViewTableName, "HarvestDate", DbType.DateTime, value,
                          ">=", "Harvest Date >= " & value.ToShortDateString, GetFromParameterName("HarvestDate"))
            End Set
        End Property
        ''' <summary>
        ''' Upper harvest bound, the mirror of FromHarvestDate: same field, same fallback, "&lt;="
        ''' operator, and the to-parameter name in both getter and setter.
        ''' </summary>
        Public Property ToHarvestDate() As Date
            Get
                Return GetFilterValue(ViewTableName, "HarvestDate", GetToParameterName("HarvestDate"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, "HarvestDate", DbType.DateTime, value,
                          "<=", "Harvest Date <= " & value.ToShortDateString, GetToParameterName("HarvestDate"))
            End Set
        End Property

        ''' <summary>
        ''' The caller's description is appended after the operator and a space. So
        ''' SetPaymentRunId(7, "R7") records "Payment Run= R7", while the PaymentRunId property
        ''' setter builds "Payment Run = 7" from the value.
        ''' </summary>
        Public Overloads Sub SetPaymentRunId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PaymentRunID", DbType.Int32, value, arithOperator,
                      "Payment Run" & arithOperator & " " & description, "PaymentRunID")
        End Sub

        ''' <summary>
        ''' An optional parameter on a VB property lets callers write PaymentRunId("&gt;") = 5 to
        ''' choose the operator, or plain PaymentRunId = 5 for "=". The getter ignores
        ''' arithOperator.
        ''' </summary>
        <RadPropertyKey(ViewTableName, "PaymentRunID")>
        <DisplayName("Payment Run")>
        Public Overloads Property PaymentRunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Passes 0 as the fallback, so an unset payment run filter and one set to 0 read
                ' back the same.
                Return GetFilterValue(ViewTableName, "PaymentRunID", 0)
            End Get
            Set(ByVal value As Integer)
                ' The description is built from the value: assigning 5 with the default operator
                ' records "Payment Run = 5".
                SetFilter(ViewTableName, "PaymentRunID", DbType.Int32, value, arithOperator,
                      "Payment Run " & arithOperator & " " & Convert.ToString(value), "PaymentRunID")
            End Set
        End Property

        ''' <summary>
        ''' A list view of the same PaymentRunID key that PaymentRunId and SetPaymentRunIds write,
        ''' so whatever is stored there can be read back as a list.
        ''' </summary>
        Public Overloads Property PaymentRunIds() As List(Of Object)
            Get
                Dim filterParameter As FilterParameter = GetFilterParameter(ViewTableName, "PaymentRunID")
                ' When no filter is stored, a new empty list is returned, never Nothing.
                If filterParameter Is Nothing Then Return New List(Of Object)
                Dim listValues As List(Of Object) = New List(Of Object)
                ' FieldValue may hold an IList or a single value. A list is copied item by item
                ' into a new List(Of Object), so changing the returned list does not alter the
                ' stored list object.
                If TypeOf filterParameter.FieldValue Is System.Collections.IList Then
                    For Each item As Object In CType(filterParameter.FieldValue, System.Collections.IList)
                        listValues.Add(item)
                    Next
                Else
                    ' A scalar is wrapped as a one-element list; a stored 7 comes back as {7}.
                    listValues.Add(filterParameter.FieldValue)
                End If
                Return listValues
            End Get
            Set(ByVal value As List(Of Object))
                ' Uses the shorter SetFilter overload, with "=" but no description or parameter
                ' name. SetPaymentRunIds supplies both and is the way to attach readable text to a
                ' list filter.
                SetFilter(ViewTableName, "PaymentRunID", DbType.Int32, value, "=")
            End Set
        End Property


        ''' <summary>
        ''' values feed the filter and codes feed only the description, so the two lists can differ
        ''' in type. IDs {3, 8} with codes {"A1", "B2"} give "Payment Run = (A1, B2)".
        ''' </summary>
        Public Overloads Sub SetPaymentRunIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String = String.Empty
            ' If codes is Nothing, or joins to an empty string as an empty list does, the
            ' description stays empty but the filter is still set from values.
            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                If Len(description) > 0 Then description = "Payment Run = (" & description & ")"
            End If
            SetFilter(ViewTableName, "PaymentRunID", DbType.Int32, values, "=", description, "PaymentRunID")
        End Sub

        ''' <summary>
        ''' Same pattern as SetPaymentRunId, but on the PaymentRunNumber column, which is a separate
        ''' field key from PaymentRunID.
        ''' </summary>
        Public Overloads Sub SetPaymentRunNumber(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PaymentRunNumber", DbType.Int32, value, arithOperator,
                      "Payment Run Number" & arithOperator & " " & description, "PaymentRunNumber")
        End Sub

        ''' <summary>
        ''' PaymentRunNumber("&gt;=") = 100 records "Payment Run Number &gt;= 100". The getter
        ''' ignores the operator and falls back to 0.
        ''' </summary>
        <RadPropertyKey(ViewTableName, "PaymentRunNumber")>
        <DisplayName("Payment Run Number")>
        Public Overloads Property PaymentRunNumber(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(ViewTableName, "PaymentRunNumber", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "PaymentRunNumber", DbType.Int32, value, arithOperator,
                      "Payment Run Number " & arithOperator & " " & Convert.ToString(value), "PaymentRunNumber")
            End Set
        End Property


        ''' <summary>
        ''' Status filters use the PaymentRunStatusID column and follow the same single-value, list
        ''' and description rules as the payment run ID members above.
        ''' </summary>
        Public Overloads Sub SetPaymentRunStatusId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PaymentRunStatusID", DbType.Int32, value, arithOperator,
                      "Payment Run Status" & arithOperator & " " & description, "PaymentRunStatusID")
        End Sub

        <RadPropertyKey(ViewTableName, "PaymentRunStatusID")>
        <DisplayName("Payment Run Status")>
        Public Overloads Property PaymentRunStatusId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' 0 is the fallback, so an unset status and a status ID of 0 cannot be told apart
                ' here.
                Return GetFilterValue(ViewTableName, "PaymentRunStatusID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "PaymentRunStatusID", DbType.Int32, value, arithOperator,
                      "Payment Run Status " & arithOperator & " " & Convert.ToString(value), "PaymentRunStatusID")
            End Set
        End Property

        ''' <summary>
        ''' For PaymentRunStatusID this returns an empty new list when nothing is stored, a copy
        ''' when the value is an IList, and a one-element list around a scalar.
        ''' </summary>
        Public Overloads Property PaymentRunStatusIds() As List(Of Object)
            Get
                Dim filterParameter As FilterParameter = GetFilterParameter(ViewTableName, "PaymentRunStatusID")
                If filterParameter Is Nothing Then Return New List(Of Object)
                Dim listValues As List(Of Object) = New List(Of Object)
                If TypeOf filterParameter.FieldValue Is System.Collections.IList Then
                    For Each item As Object In CType(filterParameter.FieldValue, System.Collections.IList)
                        listValues.Add(item)
                    Next
                Else
                    listValues.Add(filterParameter.FieldValue)
                End If
                Return listValues
            End Get
            Set(ByVal value As List(Of Object))
                ' Like PaymentRunIds, this setter attaches no description.
                SetFilter(ViewTableName, "PaymentRunStatusID", DbType.Int32, value, "=")
            End Set
        End Property


        ''' <summary>
        ''' Codes {"Open", "Paid"} give "Payment Run Status = (Open, Paid)". Nothing or an empty
        ''' list leaves the description empty.
        ''' </summary>
        Public Overloads Sub SetPaymentRunStatusIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String = String.Empty
            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                If Len(description) > 0 Then description = "Payment Run Status = (" & description & ")"
            End If
            SetFilter(ViewTableName, "PaymentRunStatusID", DbType.Int32, values, "=", description, "PaymentRunStatusID")
        End Sub

        ''' <summary>
        ''' Filters on the status text instead of its ID. Text columns in this class are sent as
        ''' DbType.String, whereas SalesSummaryCriteriaArguments sends AnsiString.
        ''' </summary>
        Public Overloads Sub SetPaymentRunStatusDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PaymentRunStatusDescription", DbType.String, value, arithOperator,
                      "Payment Run Status Description" & arithOperator & " " & description, "PaymentRunStatusDescription")
        End Sub

        <RadPropertyKey(ViewTableName, "PaymentRunStatusDescription")>
        <DisplayName("Payment Run Status Description")>
        Public Overloads Property PaymentRunStatusDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty is the fallback, so an unset filter and one set to an empty string
                ' read back alike.
                Return GetFilterValue(ViewTableName, "PaymentRunStatusDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "PaymentRunStatusDescription", DbType.String, value, arithOperator,
                      "Payment Run Status Description " & arithOperator & " " & Convert.ToString(value), "PaymentRunStatusDescription")
            End Set
        End Property


        ''' <summary>
        ''' The field key is written "ProduceId" here, unlike "PaymentRunID". The same text must be
        ''' used by the getter, the list property, SetProduceIds and the RadPropertyKey attribute.
        ''' </summary>
        Public Overloads Sub SetProduceId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, arithOperator,
                      "Produce" & arithOperator & " " & description, "ProduceId")
        End Sub

        <RadPropertyKey(ViewTableName, "ProduceId")>
        <DisplayName("Produce")>
        Public Overloads Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Falls back to 0 when no ProduceId filter is stored.
                Return GetFilterValue(ViewTableName, "ProduceId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, arithOperator,
                      "Produce " & arithOperator & " " & Convert.ToString(value), "ProduceId")
            End Set
        End Property

        ''' <summary>
        ''' Reads the ProduceId key with the same list rules as PaymentRunIds: empty new list,
        ''' copied IList, or one-element list around a scalar.
        ''' </summary>
        Public Overloads Property ProduceIds() As List(Of Object)
            Get
                Dim filterParameter As FilterParameter = GetFilterParameter(ViewTableName, "ProduceId")
                If filterParameter Is Nothing Then Return New List(Of Object)
                Dim listValues As List(Of Object) = New List(Of Object)
                If TypeOf filterParameter.FieldValue Is System.Collections.IList Then
                    For Each item As Object In CType(filterParameter.FieldValue, System.Collections.IList)
                        listValues.Add(item)
                    Next
                Else
                    listValues.Add(filterParameter.FieldValue)
                End If
                Return listValues
            End Get
            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, "=")
            End Set
        End Property


        ''' <summary>
        ''' Codes {"AP", "PR"} give "Produce = (AP, PR)". The IDs in values are what the filter
        ''' uses.
        ''' </summary>
        Public Overloads Sub SetProduceIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String = String.Empty
            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                If Len(description) > 0 Then description = "Produce = (" & description & ")"
            End If
            SetFilter(ViewTableName, "ProduceId", DbType.Int32, values, "=", description, "ProduceId")
        End Sub

        ''' <summary>
        ''' Filters on the produce code column rather than the ID. Setting both ProduceId and
        ''' ProduceCode writes two different field keys.
        ''' </summary>
        Public Overloads Sub SetProduceCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProduceCode", DbType.String, value, arithOperator,
                      "Produce Code" & arithOperator & " " & description, "ProduceCode")
        End Sub

        <RadPropertyKey(ViewTableName, "ProduceCode")>
        <DisplayName("Produce Code")>
        Public Overloads Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty is the fallback when no code filter is stored.
                Return GetFilterValue(ViewTableName, "ProduceCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "ProduceCode", DbType.String, value, arithOperator,
                      "Produce Code " & arithOperator & " " & Convert.ToString(value), "ProduceCode")
            End Set
        End Property


        ''' <summary>
        ''' Season filters use the "SeasonId" key, with the same single-value and description
        ''' pattern as ProduceId.
        ''' </summary>
        Public Overloads Sub SetSeasonId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "SeasonId", DbType.Int32, value, arithOperator,
                      "Season" & arithOperator & " " & description, "SeasonId")
        End Sub

        <RadPropertyKey(ViewTableName, "SeasonId")>
        <DisplayName("Season")>
        Public Overloads Property SeasonId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no season filter is stored.
                Return GetFilterValue(ViewTableName, "SeasonId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "SeasonId", DbType.Int32, value, arithOperator,
                      "Season " & arithOperator & " " & Convert.ToString(value), "SeasonId")
            End Set
        End Property

        ''' <summary>
        ''' List view of the SeasonId key. A single season stored through SeasonId comes back as a
        ''' one-element list.
        ''' </summary>
        Public Overloads Property SeasonIds() As List(Of Object)
            Get
                Dim filterParameter As FilterParameter = GetFilterParameter(ViewTableName, "SeasonId")
                If filterParameter Is Nothing Then Return New List(Of Object)
                Dim listValues As List(Of Object) = New List(Of Object)
                If TypeOf filterParameter.FieldValue Is System.Collections.IList Then
                    For Each item As Object In CType(filterParameter.FieldValue, System.Collections.IList)
                        listValues.Add(item)
                    Next
                Else
                    listValues.Add(filterParameter.FieldValue)
                End If
                Return listValues
            End Get
            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, "SeasonId", DbType.Int32, value, "=")
            End Set
        End Property


        ''' <summary>
        ''' Codes {"S1", "S2"} give "Season = (S1, S2)". With codes Nothing, the values are still
        ''' filtered but carry no description.
        ''' </summary>
        Public Overloads Sub SetSeasonIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String = String.Empty
            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                If Len(description) > 0 Then description = "Season = (" & description & ")"
            End If
            SetFilter(ViewTableName, "SeasonId", DbType.Int32, values, "=", description, "SeasonId")
        End Sub

        ''' <summary>
        ''' Packrun dates are keyed on vw_BatchSummaryPackout, not ViewTableName, and use the
        ''' StartDateTime field. That literal equals FieldNames.PackrunStartDate, so the two must be
        ''' changed together.
        ''' </summary>
        Public Sub SetPackrunStartDateDateRange(fromDate As Date, toDate As Date)
            SetDateRange("vw_BatchSummaryPackout", "StartDateTime", fromDate, toDate, "Packrun Start Date >= " & fromDate.ToShortDateString, "Packrun Start Date <= " & toDate.ToShortDateString)
        End Sub
        ''' <summary>
        ''' Lower packrun bound, keyed by GetFromParameterName("StartDateTime") on the packout view.
        ''' Constants.EmptyDateValue is the fallback when unset.
        ''' </summary>
        Public Property FromPackrunStartDate() As Date
            Get
                Return GetFilterValue("vw_BatchSummaryPackout", "StartDateTime", GetFromParameterName("StartDateTime"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' The description uses ToShortDateString, so only the date part appears in the
                ' text even though the column type is DateTime.
                SetFilter("vw_BatchSummaryPackout", "StartDateTime", DbType.DateTime, value, ">=",
                          "Packrun Start Date >= " & value.ToShortDateString, GetFromParameterName("StartDateTime"))
            End Set
        End Property
        ''' <summary>
        ''' Upper packrun bound, using "&lt;=" and the to-parameter name in both getter and setter,
        ''' in step with ToHarvestDate.
        ''' </summary>
        Public Property ToPackrunStartDate() As Date
            Get
                Return GetFilterValue("vw_BatchSummaryPackout", "StartDateTime", GetToParameterName("StartDateTime"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                SetFilter("vw_BatchSummaryPackout", "StartDateTime", DbType.DateTime, value, "<=",
                          "Packrun Start Date <= " & value.ToShortDateString, GetToParameterName("StartDateTime"))
            End Set
        End Property


        ''' <summary>
        ''' A report option stored as a custom filter by key only, with no view or DbType. The
        ''' getter passes False as the fallback.
        ''' </summary>
        Public Overloads Property ShowBatchBreakdown As Boolean
            Get
                Return GetCustomFilterValue("ShowBatchBreakdown", False)
            End Get
            Set(value As Boolean)
                ' Only True is written. Assigning False makes no call, so a True stored earlier is
                ' left in place by this setter, and an unticked option adds no description text.
                If value Then SetCustomFilter("ShowBatchBreakdown", value, "Show Batch Breakdown")
            End Set
        End Property

        Public Overloads Property ApportionDifferenceAsWaste As Boolean
            Get
                ' Read by the key "ApportionDifferenceAsWaste". The getter and setter must use
                ' identical key text.
                Return GetCustomFilterValue("ApportionDifferenceAsWaste", False)
            End Get
            Set(value As Boolean)
                ' Follows the same True-only write as ShowBatchBreakdown; False is not stored.
                If value Then SetCustomFilter("ApportionDifferenceAsWaste", value, "Apportion Difference As Waste")
            End Set
        End Property

        Public Overloads Property ExcludeWriteOffs As Boolean
            Get
                ' Falls back to False when the "ExcludeWriteOffs" key holds nothing.
                Return GetCustomFilterValue("ExcludeWriteOffs", False)
            End Get
            Set(value As Boolean)
                If value Then SetCustomFilter("ExcludeWriteOffs", value, "Exclude Write Offs")
            End Set
        End Property

        Public Overloads Property CombinedPackoutView As Boolean
            Get
                ' Key "CombinedPackoutView". As with the other options, an unset value reads as
                ' False.
                Return GetCustomFilterValue("CombinedPackoutView", False)
            End Get
            Set(value As Boolean)
                If value Then SetCustomFilter("CombinedPackoutView", value, "Combined Packout View")
            End Set
        End Property

        Public Overloads Property GroupInwardsByGrade As Boolean
            Get
                ' Key "GroupInwardsByGrade", read with False as the fallback.
                Return GetCustomFilterValue("GroupInwardsByGrade", False)
            End Get
            Set(value As Boolean)
                If value Then SetCustomFilter("GroupInwardsByGrade", value, "Group Inwards By Grade")
            End Set
        End Property

        Public Overloads Property TippedProductOnly As Boolean
            Get
                ' Key "TippedProductOnly". Assigning False leaves any earlier stored value
                ' untouched.
                Return GetCustomFilterValue("TippedProductOnly", False)
            End Get
            Set(value As Boolean)
                If value Then SetCustomFilter("TippedProductOnly", value, "Tipped Product Only")
            End Set
        End Property

        ''' <summary>
        ''' Field-name constants for callers. Only the packrun start field is listed, and its value
        ''' must equal the "StartDateTime" literal used by the packrun members above.
        ''' </summary>
        Public Class FieldNames
            Public Const PackrunStartDate As String = "StartDateTime"
        End Class

    End Class

#End Region

#Region "SalesSummaryCriteriaArguments"

    Partial Public Class SalesSummaryCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Every filter in SalesSummaryCriteriaArguments targets this view, including the despatch
        ''' date range and its dynamic parameter.
        ''' </summary>
        Public Const ViewTableName As String = "vw_SalesSummaryReportComplete"

        ''' <summary>
        ''' Adds nothing beyond the base constructor, for building criteria from nothing.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Passes args to LoadFromBaseArgs so this instance starts from an existing argument set,
        ''' not an empty one.
        ''' </summary>
        Public Sub New(args As FilterArguments)
            LoadFromBaseArgs(args)
        End Sub

#Region "PalletTransfer"


        ''' <summary>
        ''' Text columns in this class are sent as DbType.AnsiString. The caller's description
        ''' follows the operator and a space.
        ''' </summary>
        Public Sub SetDespatchRef(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "DespatchRef", DbType.AnsiString, value, arithOperator,
                      "Despatch Ref" & arithOperator & " " & description, "DespatchRef")
        End Sub

        <RadPropertyKey(ViewTableName, "DespatchRef")>
        <DisplayName("Despatch Ref")>
        Public Overloads Property DespatchRef(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty is the fallback when no despatch reference filter is stored.
                Return GetFilterValue(ViewTableName, "DespatchRef", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "DespatchRef", DbType.AnsiString, value, arithOperator,
                      "Despatch Ref " & arithOperator & " " & Convert.ToString(value), "DespatchRef")
            End Set
        End Property


        ''' <summary>
        ''' A single despatch date with any operator. The description text comes from the caller
        ''' rather than from the date.
        ''' </summary>
        Public Sub SetDespatchDate(value As Date, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, arithOperator,
                      "Despatch Date" & arithOperator & " " & description, "DespatchDate")
        End Sub

        ''' <summary>
        ''' The getter falls back to Date.MinValue, unlike FromDespatchDate and ToDespatchDate,
        ''' which use Constants.EmptyDateValue. Test each against its own fallback. The setter's
        ''' Convert.ToString(value) includes the time part, whereas the range descriptions use
        ''' ToShortDateString.
        ''' </summary>
        <RadPropertyKey(ViewTableName, "DespatchDate")>
        <DisplayName("Despatch Date")>
        Public Overloads Property DespatchDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(ViewTableName, "DespatchDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, arithOperator,
                          "Despatch Date " & arithOperator & " " & Convert.ToString(value), "DespatchDate")
            End Set
        End Property

        ''' <summary>
        ''' Lets callers tell whether a dynamic despatch date is stored without reading
        ''' DespatchDateDynamicParameterTypeID and checking for an empty string.
        ''' </summary>
        Public Overloads Function HasDynamicDespatchDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "DespatchDate")
        End Function
        ''' <summary>
        ''' Returns String.Empty when no dynamic DespatchDate parameter exists. The setter uses
        ''' "DespatchDate" as the parameter name, the same text the single-value DespatchDate
        ''' members pass.
        ''' </summary>
        Public Overloads Property DespatchDateDynamicParameterTypeID As String
            Get
                Dim paramInfo As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "DespatchDate")
                If paramInfo Is Nothing Then Return String.Empty
                Return paramInfo.DynamicParameterTypeID
            End Get
            Set(value As String)
                SetDynamicFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, "DespatchDate")
            End Set
        End Property

        ''' <summary>
        ''' Sets both despatch bounds in one call, each with its own ToShortDateString description.
        ''' </summary>
        Public Overloads Sub SetDespatchDateDateRange(fromDate As Date, toDate As Date)
            SetDateRange(ViewTableName, "DespatchDate", fromDate, toDate, "Despatch Date >= " & fromDate.ToShortDateString, "Despatch Date <= " & toDate.ToShortDateString)
        End Sub

        ''' <summary>
        ''' Lower despatch bound, read and written under GetFromParameterName("DespatchDate") with
        ''' "&gt;=". It falls back to Constants.EmptyDateValue.
        ''' </summary>
        Public Overloads Property FromDespatchDate() As Date
            Get
                Return GetFilterValue(ViewTableName, "DespatchDate", GetFromParameterName("DespatchDate"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, ">=",
                          "Despatch Date >= " & value.ToShortDateString, GetFromParameterName("DespatchDate"))
            End Set
        End Property

        ''' <summary>
        ''' Upper despatch bound under GetToParameterName("DespatchDate") with "&lt;=". Getter and
        ''' setter must keep the same to-parameter name.
        ''' </summary>
        Public Overloads Property ToDespatchDate() As Date
            Get
                Return GetFilterValue(ViewTableName, "DespatchDate", GetToParameterName("DespatchDate"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, "<=",
                          "Despatch Date <= " & value.ToShortDateString, GetToParameterName("DespatchDate"))
            End Set
        End Property


        ''' <summary>
        ''' Consignment numbers are filtered as AnsiString text, with the caller's description.
        ''' </summary>
        Public Sub SetConsignmentNo(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ConsignmentNo", DbType.AnsiString, value, arithOperator,
                      "Consignment No" & arithOperator & " " & description, "ConsignmentNo")
        End Sub

        <RadPropertyKey(ViewTableName, "ConsignmentNo")>
        <DisplayName("Consignment No")>
        Public Overloads Property ConsignmentNo(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Falls back to String.Empty when unset.
                Return GetFilterValue(ViewTableName, "ConsignmentNo", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "ConsignmentNo", DbType.AnsiString, value, arithOperator,
                      "Consignment No " & arithOperator & " " & Convert.ToString(value), "ConsignmentNo")
            End Set
        End Property


        ''' <summary>
        ''' Decimal filters take any operator. SetTransportCost(50D, "fifty", "&gt;") records
        ''' "Transport Cost&gt; fifty".
        ''' </summary>
        Public Sub SetTransportCost(value As Decimal, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "TransportCost", DbType.Decimal, value, arithOperator,
                      "Transport Cost" & arithOperator & " " & description, "TransportCost")
        End Sub

        <RadPropertyKey(ViewTableName, "TransportCost")>
        <DisplayName("Transport Cost")>
        Public Overloads Property TransportCost(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' 0D is the fallback, so an unset cost and a cost filter of zero read back alike.
                Return GetFilterValue(ViewTableName, "TransportCost", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, "TransportCost", DbType.Decimal, value, arithOperator,
                      "Transport Cost " & arithOperator & " " & Convert.ToString(value), "TransportCost")
            End Set
        End Property


        ''' <summary>
        ''' Unit price filter. The property form below builds its text from the value instead of
        ''' taking a description.
        ''' </summary>
        Public Sub SetUnitPrice(value As Decimal, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "UnitPrice", DbType.Decimal, value, arithOperator,
                      "Unit Price" & arithOperator & " " & description, "UnitPrice")
        End Sub

        <RadPropertyKey(ViewTableName, "UnitPrice")>
        <DisplayName("Unit Price")>
        Public Overloads Property UnitPrice(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' Falls back to 0D when no unit price filter is stored.
                Return GetFilterValue(ViewTableName, "UnitPrice", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, "UnitPrice", DbType.Decimal, value, arithOperator,
                      "Unit Price " & arithOperator & " " & Convert.ToString(value), "UnitPrice")
            End Set
        End Property


        ''' <summary>
        ''' Revenue filter on the Revenue column, typed Decimal like the other money fields.
        ''' </summary>
        Public Sub SetRevenue(value As Decimal, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "Revenue", DbType.Decimal, value, arithOperator,
                      "Revenue" & arithOperator & " " & description, "Revenue")
        End Sub

        <RadPropertyKey(ViewTableName, "Revenue")>
        <DisplayName("Revenue")>
        Public Overloads Property Revenue(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' Returns 0D when unset.
                Return GetFilterValue(ViewTableName, "Revenue", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, "Revenue", DbType.Decimal, value, arithOperator,
                      "Revenue " & arithOperator & " " & Convert.ToString(value), "Revenue")
            End Set
        End Property


        ''' <summary>
        ''' Product code filter as AnsiString. This column is separate from the product description
        ''' column below.
        ''' </summary>
        Public Sub SetProductCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductCode", DbType.AnsiString, value, arithOperator,
                      "Product Code" & arithOperator & " " & description, "ProductCode")
        End Sub

        <RadPropertyKey(ViewTableName, "ProductCode")>
        <DisplayName("Product Code")>
        Public Overloads Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty is the fallback for an unset product code.
                Return GetFilterValue(ViewTableName, "ProductCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "ProductCode", DbType.AnsiString, value, arithOperator,
                      "Product Code " & arithOperator & " " & Convert.ToString(value), "ProductCode")
            End Set
        End Property


        ''' <summary>
        ''' Filters on the product description text, not the code.
        ''' </summary>
        Public Sub SetProductDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductDescription", DbType.AnsiString, value, arithOperator,
                      "Product Description" & arithOperator & " " & description, "ProductDescription")
        End Sub

        <RadPropertyKey(ViewTableName, "ProductDescription")>
        <DisplayName("Product Description")>
        Public Overloads Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "ProductDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "ProductDescription", DbType.AnsiString, value, arithOperator,
                      "Product Description " & arithOperator & " " & Convert.ToString(value), "ProductDescription")
            End Set
        End Property


        ''' <summary>
        ''' Integer count filter. FruitPerPack("&gt;=") = 12 records "Fruit Per Pack &gt;= 12".
        ''' </summary>
        Public Sub SetFruitPerPack(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "FruitPerPack", DbType.Int32, value, arithOperator,
                      "Fruit Per Pack" & arithOperator & " " & description, "FruitPerPack")
        End Sub

        <RadPropertyKey(ViewTableName, "FruitPerPack")>
        <DisplayName("Fruit Per Pack")>
        Public Overloads Property FruitPerPack(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when unset, which also matches a stored filter of zero.
                Return GetFilterValue(ViewTableName, "FruitPerPack", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "FruitPerPack", DbType.Int32, value, arithOperator,
                      "Fruit Per Pack " & arithOperator & " " & Convert.ToString(value), "FruitPerPack")
            End Set
        End Property


        ''' <summary>
        ''' Customer code filter as AnsiString, kept separate from the customer description column.
        ''' </summary>
        Public Sub SetCustomerCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "CustomerCode", DbType.AnsiString, value, arithOperator,
                      "Customer Code" & arithOperator & " " & description, "CustomerCode")
        End Sub

        <RadPropertyKey(ViewTableName, "CustomerCode")>
        <DisplayName("Customer Code")>
        Public Overloads Property CustomerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Falls back to String.Empty when no customer code filter is stored.
                Return GetFilterValue(ViewTableName, "CustomerCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "CustomerCode", DbType.AnsiString, value, arithOperator,
                      "Customer Code " & arithOperator & " " & Convert.ToString(value), "CustomerCode")
            End Set
        End Property


        ''' <summary>
        ''' Filters on the customer description text with the caller's own description.
        ''' </summary>
        Public Sub SetCustomerDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "CustomerDescription", DbType.AnsiString, value, arithOperator,
                      "Customer Description" & arithOperator & " " & description, "CustomerDescription")
        End Sub

        <RadPropertyKey(ViewTableName, "CustomerDescription")>
        <DisplayName("Customer Description")>
        Public Overloads Property CustomerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty is the fallback when no customer description filter is stored.
                Return GetFilterValue(ViewTableName, "CustomerDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "CustomerDescription", DbType.AnsiString, value, arithOperator,
                      "Customer Description " & arithOperator & " " & Convert.ToString(value), "CustomerDescription")
            End Set
        End Property


#End Region

    End Class

#End Region

End Class
