' Holds the supplier pool intake report's filter criteria as typed properties over the inherited
' FilterArguments store, using string literals for field names. Payment run filters follow the
' single-value, list and description pattern. Start and end dates each offer a plain value, a
' dynamic parameter type, a two-ended range and separate from and to bounds. The bounds are stored
' under the same field but under distinct parameter names from GetFromParameterName and
' GetToParameterName, so a lower and an upper limit can sit on one column.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class ReportDataFactory
    Partial Public Class SupplierPoolIntakeReportCriteriaArguments
        Inherits FilterArguments

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Copies the criteria of an existing FilterArguments through LoadFromBaseArgs, so a
        ''' general argument set can be read and changed through this typed class.
        ''' </summary>
        Public Sub New(args As FilterArguments)
            LoadFromBaseArgs(args)
        End Sub
        Public Sub SetPaymentRunId(value As Integer, description As String,
                                   Optional arithOperator As String = "=")
            ' All payment run members use the same literal "PaymentRunID" as both field and
            ' parameter name, so a change to it has to be made in every one of them.
            SetFilter(ViewTableName, "PaymentRunID", DbType.Int32, value, arithOperator, "Payment Run" & arithOperator & " " & description, "PaymentRunID")
        End Sub
        ''' <summary>
        ''' DisplayName supplies the "Payment Run" label, and UIHint names the
        ''' MultiSelectPaymentRuns template for editors that read data annotations. RadPropertyKey
        ''' repeats the view and field that the filter uses.
        ''' </summary>
        <RadListFilterAttribute(True, 0)>
        <RadPropertyKey(ViewTableName, "PaymentRunID")>
        <UIHint("MultiSelectPaymentRuns")>
        <DisplayName("Payment Run")>
        Public Property PaymentRunId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "PaymentRunID", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "PaymentRunID", DbType.Int32, value, arithOperator, "Payment Run " & arithOperator & " " & Convert.ToString(value), "PaymentRunID")
            End Set
        End Property

        Public ReadOnly Property PaymentRun_DataSource As DataTable
            Get
                Return If(mSysArgs Is Nothing, Nothing, New PaymentRun(mSysArgs).FetchListForComboControl)
            End Get
        End Property
        
        ''' <summary>
        ''' Reads the PaymentRunID key that PaymentRunId and SetPaymentRunIds write. An IList is
        ''' copied, a scalar becomes a one-item list, and no filter gives an empty list.
        ''' </summary>
        Public Property PaymentRunIds As List(Of Object)
            Get
                Dim param = GetFilterParameter(ViewTableName, "PaymentRunID")
                If param Is Nothing Then
                    Return New List(Of Object)
                End If

                'Test if value is a list
                Dim result As New List(Of Object)
                If TypeOf (param.FieldValue) Is IList Then
                    For Each item As Object In DirectCast(param.FieldValue, IList)
                        result.Add(item)
                    Next
                Else
                    'Single value
                    result.Add(param.FieldValue)
                End If
                Return result
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "PaymentRunID", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Payment run codes {"12", "13"} give the description "Payment Run = (12, 13)". Nothing or
        ''' an empty codes list leaves the description empty.
        ''' </summary>
        Public Sub SetPaymentRunIds(values As List(Of Object), codes As List(Of Object))
            Dim desc As String
            'Set filter description
            If codes Is Nothing = False Then
                desc = String.Join(", ", codes)
                If Len(desc) > 0 Then desc = "Payment Run" & " = (" & desc & ")"
            Else
                desc = String.Empty
            End If
            SetFilter(ViewTableName, "PaymentRunID", DbType.Int32, values, "=", desc, "PaymentRunID")
        End Sub
        ''' <summary>
        ''' The payment run number is its own field, separate from PaymentRunID, so a run can be
        ''' filtered by number without its ID.
        ''' </summary>
        Public Sub SetPaymentRunNumber(value As Integer, description As String,
                                       Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PaymentRunNumber", DbType.Int32, value, arithOperator, "Payment Run Number" & arithOperator & " " & description, "PaymentRunNumber")
        End Sub
        Public Property PaymentRunNumber(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "PaymentRunNumber", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "PaymentRunNumber", DbType.Int32, value, arithOperator, "Payment Run Number " & arithOperator & " " & Convert.ToString(value), "PaymentRunNumber")
            End Set
        End Property
        Public Sub SetStartDate(value As Date, description As String,
                                Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "StartDate", DbType.DateTime, value, arithOperator, "Start Date" & arithOperator & " " & description, "StartDate")
        End Sub
        ''' <summary>
        ''' Reads the plain StartDate filter with Date.MinValue as the default, whereas
        ''' FromStartDate and ToStartDate pass EmptyDateValue.
        ''' </summary>
        Public Property StartDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "StartDate", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(ViewTableName, "StartDate", DbType.DateTime, value, arithOperator, "Start Date " & arithOperator & " " & Convert.ToString(value), "StartDate")
            End Set
        End Property

        Public Function HasDynamicStartDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "StartDate")
        End Function

        ''' <summary>
        ''' The dynamic parameter is fetched apart from the plain value. When none is stored, the
        ''' type ID reads as an empty string rather than Nothing.
        ''' </summary>
        Public Property StartDateDynamicParameterTypeID As String
            Get
                Dim param = GetDynamicFilterParameter(ViewTableName, "StartDate")
                Return If(param Is Nothing, String.Empty, param.DynamicParameterTypeID)
            End Get
            Set(value As String)
                ' The setter passes the type ID string as the filter value on the StartDate field,
                ' typed as DateTime.
                SetDynamicFilter(ViewTableName, "StartDate", DbType.DateTime, value, "StartDate")
            End Set
        End Property

        ''' <summary>
        ''' Sets both ends in one call. Each description uses ToShortDateString, so its text follows
        ''' the current culture's short date format.
        ''' </summary>
        Public Sub SetStartDateDateRange(fromDate As Date, toDate As Date)
            SetDateRange(ViewTableName, "StartDate", fromDate, toDate, "Start Date >= " & fromDate.ToShortDateString, "Start Date <= " & toDate.ToShortDateString)
        End Sub

        ''' <summary>
        ''' Passes the from parameter name to GetFilterValue, so this reads only the &gt;= bound
        ''' even though the plain StartDate filter shares the field.
        ''' </summary>
        Public Property FromStartDate As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "StartDate", GetFromParameterName("StartDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                SetFilter(ViewTableName, "StartDate", DbType.DateTime, value, ">=", "Start Date" & " >= " & value.ToShortDateString, GetFromParameterName("StartDate"))
            End Set
        End Property

        ''' <summary>
        ''' Mirrors FromStartDate with the to parameter name and the &lt;= operator.
        ''' </summary>
        Public Property ToStartDate As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "StartDate", GetToParameterName("StartDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                SetFilter(ViewTableName, "StartDate", DbType.DateTime, value, "<=", "Start Date" & " <= " & value.ToShortDateString, GetToParameterName("StartDate"))
            End Set
        End Property

        Public Sub SetEndDate(value As Date, description As String,
                              Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "EndDate", DbType.DateTime, value, arithOperator, "End Date" & arithOperator & " " & description, "EndDate")
        End Sub
        ''' <summary>
        ''' The end date members repeat the start date design on the EndDate field, with
        ''' Date.MinValue as the plain default.
        ''' </summary>
        Public Property EndDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "EndDate", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(ViewTableName, "EndDate", DbType.DateTime, value, arithOperator, "End Date " & arithOperator & " " & Convert.ToString(value), "EndDate")
            End Set
        End Property

        Public Function HasDynamicEndDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "EndDate")
        End Function

        ''' <summary>
        ''' With no dynamic parameter stored for EndDate, this reads as an empty string.
        ''' </summary>
        Public Property EndDateDynamicParameterTypeID As String
            Get
                Dim param = GetDynamicFilterParameter(ViewTableName, "EndDate")
                Return If(param Is Nothing, String.Empty, param.DynamicParameterTypeID)
            End Get
            Set(value As String)
                SetDynamicFilter(ViewTableName, "EndDate", DbType.DateTime, value, "EndDate")
            End Set
        End Property

        ''' <summary>
        ''' Stores the &gt;= and &lt;= bounds for EndDate, with short date descriptions such as "End
        ''' Date &gt;= " followed by the from date.
        ''' </summary>
        Public Sub SetEndDateDateRange(fromDate As Date, toDate As Date)
            SetDateRange(ViewTableName, "EndDate", fromDate, toDate, "End Date >= " & fromDate.ToShortDateString, "End Date <= " & toDate.ToShortDateString)
        End Sub

        Public Property FromEndDate As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "EndDate", GetFromParameterName("EndDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                SetFilter(ViewTableName, "EndDate", DbType.DateTime, value, ">=", "End Date" & " >= " & value.ToShortDateString, GetFromParameterName("EndDate"))
            End Set
        End Property

        Public Property ToEndDate As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "EndDate", GetToParameterName("EndDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                SetFilter(ViewTableName, "EndDate", DbType.DateTime, value, "<=", "End Date" & " <= " & value.ToShortDateString, GetToParameterName("EndDate"))
            End Set
        End Property

        ''' <summary>
        ''' Supplier has only this setter in this class, so a supplier filter can be written here
        ''' but is not read back through a typed property.
        ''' </summary>
        Public Sub SetSupplierId(value As Integer, description As String,
                                 Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierId", DbType.Int32, value, arithOperator, "Supplier" & arithOperator & " " & description, "SupplierId")
        End Sub
    End Class
End Class
