' Builds typed report criteria for two report views by turning each property or setter call into
' an entry on the inherited FilterArguments store, addressed by the view's table name, a column
' name and, where given, a parameter name. Along with the value, each setter with a description
' argument also composes a readable description from the operator and the value or the caller's
' text. The payment summary class adds extra members for its date columns: From/To bounds, a range
' shortcut and a dynamic-parameter variant. The internal sales class adds multi-select list
' filters whose choice lists come from the _DataSource properties, which need mSysArgs to be set
' first.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Partial Public Class ReportDataFactory
    Implements IReportDataFactory

    Partial Public Class PaymentSummaryReportCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Column names of the payment summary view, used as the field keys for every getter and
        ''' setter in the class. The bracketed names contain spaces and are passed with their
        ''' brackets. Changing a constant changes the key the getters look up, so a filter stored
        ''' under the old text would not be read back by them.
        ''' </summary>
        Public Class FieldNames
            Public Const PaymentRunId As String = "PaymentRunID"
            Public Const SupplierId As String = "SupplierId"
            Public Const SupplierModuleId As String = "SupplierModuleId"
            Public Const InvoiceDate As String = "InvoiceDate"
            Public Const Id As String = "ID"
            Public Const InvoiceNumber As String = "[Invoice Number]"
            Public Const PaymentRun As String = "[Payment Run]"
            Public Const DeletedDate As String = "[Deleted Date]"
            Public Const Supplier As String = "Supplier"
            Public Const ModuleCode As String = "Module"
            Public Const TotalIncome As String = "[Total Income]"
            Public Const TotalDeductions As String = "[Total Deductions]"
            Public Const TotalGst As String = "[Total GST]"
            Public Const StartDate As String = "StartDate"
            Public Const EndDate As String = "EndDate"

        End Class

        ''' <summary>
        ''' Gets or sets the Supplier Module criteria for SupplierModuleIds in a Report.
        ''' </summary>
        ''' <value>The Supplier Module identifiers.</value>
        ''' <returns>The Supplier Module identifiers.</returns>
        Public Property SupplierModuleIds As List(Of Object)
            Get
                ' Reads the raw FilterParameter rather than a typed value, so a FieldValue that
                ' holds a whole list can be returned element by element.
                Dim param As FilterParameter = GetFilterParameter(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.SupplierModuleId)
                ' A column with no filter entry yields an empty list, never Nothing, so callers
                ' can enumerate the result without a null check.
                If param Is Nothing Then
                    Return New List(Of Object)
                End If

                ' A new list is built on every read. Adding to or removing from the returned list
                ' leaves the stored filter unchanged; assign the property to change the selection.
                Dim result As List(Of Object) = New List(Of Object)
                ' A stored IList is flattened: a FieldValue of {3, 7} returns {3, 7}. Any other
                ' value, such as a single Integer 5, comes back as {5}. A FieldValue of Nothing
                ' fails the IList test and yields a one-element list holding Nothing.
                If TypeOf (param.FieldValue) Is IList Then
                    For Each item As Object In DirectCast(param.FieldValue, IList)
                        result.Add(item)
                    Next
                Else
                    result.Add(param.FieldValue)
                End If

                Return result
            End Get
            Set(value As List(Of Object))
                ' Stores the whole list as one value with the equality operator and passes neither
                ' a description nor a parameter name; SetSupplierModuleIds is the form that
                ' supplies both.
                SetFilter(ViewTableName, FieldNames.SupplierModuleId, DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Sets the supplier module list filter together with a description built from display
        ''' codes meant to run parallel to the identifiers. Nothing here compares the two lists, so
        ''' keeping their order and length in step is up to the caller.
        ''' </summary>
        Public Sub SetSupplierModuleIds(values As List(Of Object), codes As List(Of Object))
            Dim strDescr As String
            ' A Nothing codes list and an empty one both end with an empty description. Nothing
            ' takes the Else branch, and an empty list joins to a zero-length string that skips
            ' the wrapping below.
            If codes IsNot Nothing Then
                strDescr = String.Join(", ", codes)
                ' Example: codes {"AP", "GL"} join to "AP, GL" and become "Supplier Module = (AP,
                ' GL)".
                If Len(strDescr) > 0 Then
                    strDescr = "Supplier Module = (" & strDescr & ")"
                End If
            Else
                strDescr = String.Empty
            End If
            ' The Int32 type tag is meant for each element, but values arrive as List(Of Object),
            ' so nothing in this method checks that they are integers.
            SetFilter(ViewTableName, FieldNames.SupplierModuleId, DbType.Int32, values, arithOperator:="=", description:=strDescr, parameterName:=FieldNames.SupplierModuleId)
        End Sub

        ''' <summary>
        ''' Adds an InvoiceDate filter to the report criteria
        ''' </summary>
        Public Sub SetInvoiceDate(value As Date, description As String, Optional arithOperator As String = "=")
            ' Filters on a single invoice date with the given operator. The caller's description
            ' text stands in the label where the InvoiceDate property setter would format the
            ' value itself.
            SetFilter(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.InvoiceDate, DbType.DateTime, value, arithOperator:=arithOperator, description:=("Invoice Date" & arithOperator & " " & description), parameterName:=PaymentSummaryReportCriteriaArguments.FieldNames.InvoiceDate)
        End Sub
        ''' <summary>
        ''' The optional operator is used only when assigning, as in criteria.InvoiceDate("&gt;=") =
        ''' someDate. The getter ignores it, reads the single-value entry by column name and returns
        ''' Date.MinValue when none is set.
        ''' </summary>
        Public Property InvoiceDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.InvoiceDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                ' Convert.ToString here and the ToShortDateString calls below format dates with
                ' the current culture, so the description text varies between locales.
                SetFilter(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.InvoiceDate, DbType.DateTime, value, arithOperator:=arithOperator, description:=("Invoice Date " & arithOperator & " " & Convert.ToString(value)), parameterName:=PaymentSummaryReportCriteriaArguments.FieldNames.InvoiceDate)
            End Set
        End Property
        ''' <summary>
        ''' Looks up the InvoiceDate column through HasDynamicParameter rather than GetFilterValue,
        ''' and pairs with InvoiceDateDynamicParameterTypeID below.
        ''' </summary>
        Public Function HasDynamicInvoiceDate() As Boolean
            Return HasDynamicParameter(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.InvoiceDate)
        End Function
        ''' <summary>
        ''' Reading returns String.Empty when no dynamic parameter exists for the column, so an
        ''' empty result and an unset dynamic filter look the same. Writing hands the type
        ''' identifier to SetDynamicFilter, with the column name also used as the parameter name.
        ''' </summary>
        Public Property InvoiceDateDynamicParameterTypeID As String
            Get
                Dim param As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.InvoiceDate)
                If param Is Nothing Then
                    Return String.Empty
                End If
                Return param.DynamicParameterTypeID
            End Get
            Set(value As String)
                SetDynamicFilter(ViewTableName, FieldNames.InvoiceDate, DbType.DateTime, value, FieldNames.InvoiceDate)
            End Set
        End Property
        ''' <summary>
        ''' Sets both invoice date bounds in one call through SetDateRange, labelled as inclusive
        ''' "&gt;=" and "&lt;=" bounds. Nothing in this method checks that fromDate is not later
        ''' than toDate.
        ''' </summary>
        Public Sub SetInvoiceDateDateRange(fromDate As Date, toDate As Date)
            SetDateRange(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.InvoiceDate, fromDate, toDate, fromDescription:="Invoice Date >= " & fromDate.ToShortDateString(), toDescription:="Invoice Date <= " & toDate.ToShortDateString())
        End Sub
        ''' <summary>
        ''' From and To write the same column with "&gt;=" and "&lt;=" under different parameter
        ''' names from GetFromParameterName and GetToParameterName. Their getters read back by those
        ''' names, so each bound is addressed on its own. An unset bound returns
        ''' Constants.EmptyDateValue, not the Date.MinValue that the InvoiceDate getter uses.
        ''' </summary>
        Public Property FromInvoiceDate As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.InvoiceDate, Me.GetFromParameterName(PaymentSummaryReportCriteriaArguments.FieldNames.InvoiceDate), Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                SetFilter(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.InvoiceDate, DbType.DateTime, value, arithOperator:=">=", description:="Invoice Date >= " & value.ToShortDateString, parameterName:=Me.GetFromParameterName(PaymentSummaryReportCriteriaArguments.FieldNames.InvoiceDate))
            End Set
        End Property
        ''' <summary>
        ''' The upper bound mirrors FromInvoiceDate; assigning it leaves the lower bound's parameter
        ''' name untouched.
        ''' </summary>
        Public Property ToInvoiceDate As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.InvoiceDate, Me.GetToParameterName(PaymentSummaryReportCriteriaArguments.FieldNames.InvoiceDate), Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                SetFilter(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.InvoiceDate, DbType.DateTime, value, arithOperator:="<=", description:="Invoice Date <= " & value.ToShortDateString, parameterName:=Me.GetToParameterName(PaymentSummaryReportCriteriaArguments.FieldNames.InvoiceDate))
            End Set
        End Property

        ''' <summary>
        ''' Filters on the row identifier. The ID column name has no brackets, so the same constant
        ''' serves as both field and parameter name.
        ''' </summary>
        Public Sub SetId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.Id, DbType.Int32, value, arithOperator:=arithOperator, description:=("ID" & arithOperator & " " & description), parameterName:=PaymentSummaryReportCriteriaArguments.FieldNames.Id)
        End Sub
        ''' <summary>
        ''' Returns 0 when no ID filter is set, so through this getter a filter on ID 0 cannot be
        ''' told apart from no filter.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.Id, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.Id, DbType.Int32, value, arithOperator:=arithOperator, description:=("ID " & arithOperator & " " & Convert.ToString(value)), parameterName:=PaymentSummaryReportCriteriaArguments.FieldNames.Id)
            End Set
        End Property
        ''' <summary>
        ''' Uses the plain identifier InvoiceNumber as the parameter name, while the field constant
        ''' keeps its brackets and space.
        ''' </summary>
        Public Sub SetInvoiceNumber(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.InvoiceNumber, DbType.String, value, arithOperator:=arithOperator, description:=("[ Invoice  Number]" & arithOperator & " " & description), parameterName:="InvoiceNumber")
        End Sub
        ''' <summary>
        ''' Reads String.Empty when unset; the operator argument matters only when assigning.
        ''' </summary>
        Public Property InvoiceNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.InvoiceNumber, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.InvoiceNumber, DbType.String, value, arithOperator:=arithOperator, description:=("[ Invoice  Number] " & arithOperator & " " & Convert.ToString(value)), parameterName:=PaymentSummaryReportCriteriaArguments.FieldNames.InvoiceNumber)
            End Set
        End Property
        ''' <summary>
        ''' This is the bracketed [Payment Run] column, a different key from the PaymentRunID
        ''' constant in FieldNames. The parameter name passed here is the plain PaymentRun.
        ''' </summary>
        Public Sub SetPaymentRun(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.PaymentRun, DbType.Int32, value, arithOperator:=arithOperator, description:=("[ Payment  Run]" & arithOperator & " " & description), parameterName:="PaymentRun")
        End Sub
        ''' <summary>
        ''' Returns 0 when unset. Assigning criteria.PaymentRun("&lt;") = 12 stores 12 under
        ''' [Payment Run] with operator "&lt;".
        ''' </summary>
        Public Property PaymentRun(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.PaymentRun, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.PaymentRun, DbType.Int32, value, arithOperator:=arithOperator, description:=("[ Payment  Run] " & arithOperator & " " & Convert.ToString(value)), parameterName:=PaymentSummaryReportCriteriaArguments.FieldNames.PaymentRun)
            End Set
        End Property
        ''' <summary>
        ''' Follows the same pattern as SetInvoiceDate for the deleted date column. The plain
        ''' parameter name DeletedDate is also the one the dynamic setter below passes.
        ''' </summary>
        Public Sub SetDeletedDate(value As Date, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.DeletedDate, DbType.DateTime, value, arithOperator:=arithOperator, description:=("[ Deleted  Date]" & arithOperator & " " & description), parameterName:="DeletedDate")
        End Sub
        ''' <summary>
        ''' Returns Date.MinValue when no single-value deleted date filter is set.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.DeletedDate, DbType.DateTime, value, arithOperator:=arithOperator, description:=("[ Deleted  Date] " & arithOperator & " " & Convert.ToString(value)), parameterName:=PaymentSummaryReportCriteriaArguments.FieldNames.DeletedDate)
            End Set
        End Property
        ''' <summary>
        ''' Dynamic-parameter check for the deleted date, looked up by the bracketed column
        ''' constant.
        ''' </summary>
        Public Function HasDynamicDeletedDate() As Boolean
            Return HasDynamicParameter(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.DeletedDate)
        End Function
        ''' <summary>
        ''' The setter passes the literal DeletedDate as the parameter name, the same text
        ''' SetDeletedDate uses, while the column is still the bracketed constant.
        ''' </summary>
        Public Property DeletedDateDynamicParameterTypeID As String
            Get
                Dim param As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.DeletedDate)
                If param Is Nothing Then
                    Return String.Empty
                End If
                Return param.DynamicParameterTypeID
            End Get
            Set(value As String)
                SetDynamicFilter(ViewTableName, FieldNames.DeletedDate, DbType.DateTime, value, "DeletedDate")
            End Set
        End Property
        ''' <summary>
        ''' Sets both deleted date bounds at once through SetDateRange. The descriptions are built
        ''' from ToShortDateString of each date.
        ''' </summary>
        Public Sub SetDeletedDateDateRange(fromDate As Date, toDate As Date)
            SetDateRange(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.DeletedDate, fromDate, toDate, fromDescription:="[ Deleted  Date] >= " & fromDate.ToShortDateString(), toDescription:="[ Deleted  Date] <= " & toDate.ToShortDateString())
        End Sub
        ''' <summary>
        ''' Lower deleted date bound stored under GetFromParameterName; returns
        ''' Constants.EmptyDateValue when unset.
        ''' </summary>
        Public Property FromDeletedDate As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.DeletedDate, Me.GetFromParameterName(PaymentSummaryReportCriteriaArguments.FieldNames.DeletedDate), Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                SetFilter(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.DeletedDate, DbType.DateTime, value, arithOperator:=">=", description:="[ Deleted  Date] >= " & value.ToShortDateString, parameterName:=Me.GetFromParameterName(PaymentSummaryReportCriteriaArguments.FieldNames.DeletedDate))
            End Set
        End Property
        ''' <summary>
        ''' Upper deleted date bound stored under GetToParameterName, the counterpart of
        ''' FromDeletedDate.
        ''' </summary>
        Public Property ToDeletedDate As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.DeletedDate, Me.GetToParameterName(PaymentSummaryReportCriteriaArguments.FieldNames.DeletedDate), Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                SetFilter(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.DeletedDate, DbType.DateTime, value, arithOperator:="<=", description:="[ Deleted  Date] <= " & value.ToShortDateString, parameterName:=Me.GetToParameterName(PaymentSummaryReportCriteriaArguments.FieldNames.DeletedDate))
            End Set
        End Property
        ''' <summary>
        ''' Supplier is a text column typed as DbType.String, so both the value and the caller's
        ''' description are free text.
        ''' </summary>
        Public Sub SetSupplier(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.Supplier, DbType.String, value, arithOperator:=arithOperator, description:=("Supplier" & arithOperator & " " & description), parameterName:=PaymentSummaryReportCriteriaArguments.FieldNames.Supplier)
        End Sub
        ''' <summary>
        ''' Returns String.Empty when no supplier filter is set.
        ''' </summary>
        Public Property Supplier(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.Supplier, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.Supplier, DbType.String, value, arithOperator:=arithOperator, description:="Supplier " & arithOperator & " " & Convert.ToString(value), parameterName:=PaymentSummaryReportCriteriaArguments.FieldNames.Supplier)
            End Set
        End Property
        ''' <summary>
        ''' The member name ModuleCode maps to the view column Module, and both setter forms use
        ''' Module as the label prefix.
        ''' </summary>
        Public Sub SetModuleCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.ModuleCode, DbType.String, value, arithOperator:=arithOperator, description:=("Module" & arithOperator & " " & description), parameterName:=PaymentSummaryReportCriteriaArguments.FieldNames.ModuleCode)
        End Sub
        ''' <summary>
        ''' Reads String.Empty when unset; the column text Module is also the parameter name.
        ''' </summary>
        Public Property ModuleCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.ModuleCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.ModuleCode, DbType.String, value, arithOperator:=arithOperator, description:="Module " & arithOperator & " " & Convert.ToString(value), parameterName:=PaymentSummaryReportCriteriaArguments.FieldNames.ModuleCode)
            End Set
        End Property
        ''' <summary>
        ''' Decimal amount filter. For example, SetTotalIncome(1000D, "1,000", "&gt;") stores 1000
        ''' with operator "&gt;".
        ''' </summary>
        Public Sub SetTotalIncome(value As Decimal, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.TotalIncome, DbType.Decimal, value, arithOperator:=arithOperator, description:=("[ Total  Income]" & arithOperator & " " & description), parameterName:="TotalIncome")
        End Sub
        ''' <summary>
        ''' The default is written as 0.0 but is requested as a Decimal, so an unset filter reads as
        ''' zero.
        ''' </summary>
        Public Property TotalIncome(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.TotalIncome, 0.0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.TotalIncome, DbType.Decimal, value, arithOperator:=arithOperator, description:=("[ Total  Income] " & arithOperator & " " & Convert.ToString(value)), parameterName:=PaymentSummaryReportCriteriaArguments.FieldNames.TotalIncome)
            End Set
        End Property
        ''' <summary>
        ''' Same shape as SetTotalIncome for the deductions column, with the plain parameter name
        ''' TotalDeductions.
        ''' </summary>
        Public Sub SetTotalDeductions(value As Decimal, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.TotalDeductions, DbType.Decimal, value, arithOperator:=arithOperator, description:=("[ Total  Deductions]" & arithOperator & " " & description), parameterName:="TotalDeductions")
        End Sub
        ''' <summary>
        ''' Returns zero when unset, so a filter on exactly zero looks the same as no filter through
        ''' this getter.
        ''' </summary>
        Public Property TotalDeductions(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.TotalDeductions, 0.0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.TotalDeductions, DbType.Decimal, value, arithOperator:=arithOperator, description:=("[ Total  Deductions] " & arithOperator & " " & Convert.ToString(value)), parameterName:=PaymentSummaryReportCriteriaArguments.FieldNames.TotalDeductions)
            End Set
        End Property
        ''' <summary>
        ''' Unlike the other two totals, GST is handled as Integer with DbType.Int32, both here and
        ''' in the TotalGst property.
        ''' </summary>
        Public Sub SetTotalGst(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.TotalGst, DbType.Int32, value, arithOperator:=arithOperator, description:=("[ Total  GST]" & arithOperator & " " & description), parameterName:="TotalGST")
        End Sub
        ''' <summary>
        ''' Returns 0 when unset.
        ''' </summary>
        Public Property TotalGst(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.TotalGst, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.TotalGst, DbType.Int32, value, arithOperator:=arithOperator, description:=("[ Total  GST] " & arithOperator & " " & Convert.ToString(value)), parameterName:=PaymentSummaryReportCriteriaArguments.FieldNames.TotalGst)
            End Set
        End Property
        ''' <summary>
        ''' StartDate and EndDate repeat the full date pattern: a single value, a dynamic parameter,
        ''' a range shortcut and From/To bounds. The plain column name doubles as the parameter
        ''' name.
        ''' </summary>
        Public Sub SetStartDate(value As Date, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.StartDate, DbType.DateTime, value, arithOperator:=arithOperator, description:=("Start Date" & arithOperator & " " & description), parameterName:=PaymentSummaryReportCriteriaArguments.FieldNames.StartDate)
        End Sub
        ''' <summary>
        ''' Returns Date.MinValue when no single-value start date filter is set.
        ''' </summary>
        Public Property StartDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.StartDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.StartDate, DbType.DateTime, value, arithOperator:=arithOperator, description:=("Start Date " & arithOperator & " " & Convert.ToString(value)), parameterName:=PaymentSummaryReportCriteriaArguments.FieldNames.StartDate)
            End Set
        End Property
        ''' <summary>
        ''' Dynamic-parameter check for the start date, looked up by column name.
        ''' </summary>
        Public Function HasDynamicStartDate() As Boolean
            Return HasDynamicParameter(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.StartDate)
        End Function
        ''' <summary>
        ''' Returns String.Empty when the start date has no dynamic parameter; the setter passes the
        ''' column name as the parameter name.
        ''' </summary>
        Public Property StartDateDynamicParameterTypeID As String
            Get
                Dim param As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.StartDate)
                If param Is Nothing Then
                    Return String.Empty
                End If
                Return param.DynamicParameterTypeID
            End Get
            Set(value As String)
                SetDynamicFilter(ViewTableName, FieldNames.StartDate, DbType.DateTime, value, FieldNames.StartDate)
            End Set
        End Property
        ''' <summary>
        ''' Sets both start date bounds in one SetDateRange call, with "&gt;=" and "&lt;="
        ''' descriptions.
        ''' </summary>
        Public Sub SetStartDateDateRange(fromDate As Date, toDate As Date)
            SetDateRange(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.StartDate, fromDate, toDate, fromDescription:="Start Date >= " & fromDate.ToShortDateString(), toDescription:="Start Date <= " & toDate.ToShortDateString())
        End Sub
        ''' <summary>
        ''' Lower start date bound under GetFromParameterName; returns Constants.EmptyDateValue when
        ''' unset.
        ''' </summary>
        Public Property FromStartDate As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.StartDate, Me.GetFromParameterName(PaymentSummaryReportCriteriaArguments.FieldNames.StartDate), Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                SetFilter(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.StartDate, DbType.DateTime, value, arithOperator:=">=", description:="Start Date >= " & value.ToShortDateString, parameterName:=Me.GetFromParameterName(PaymentSummaryReportCriteriaArguments.FieldNames.StartDate))
            End Set
        End Property
        ''' <summary>
        ''' Upper start date bound under GetToParameterName; assigning it does not touch
        ''' FromStartDate's parameter.
        ''' </summary>
        Public Property ToStartDate As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.StartDate, Me.GetToParameterName(PaymentSummaryReportCriteriaArguments.FieldNames.StartDate), Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                SetFilter(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.StartDate, DbType.DateTime, value, arithOperator:="<=", description:="Start Date <= " & value.ToShortDateString, parameterName:=Me.GetToParameterName(PaymentSummaryReportCriteriaArguments.FieldNames.StartDate))
            End Set
        End Property
        ''' <summary>
        ''' Single end date filter with a caller-supplied description in place of the formatted
        ''' value.
        ''' </summary>
        Public Sub SetEndDate(value As Date, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.EndDate, DbType.DateTime, value, arithOperator:=arithOperator, description:=("End Date" & arithOperator & " " & description), parameterName:=PaymentSummaryReportCriteriaArguments.FieldNames.EndDate)
        End Sub
        ''' <summary>
        ''' Returns Date.MinValue when unset; the operator is read only by the setter.
        ''' </summary>
        Public Property EndDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.EndDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.EndDate, DbType.DateTime, value, arithOperator:=arithOperator, description:=("End Date " & arithOperator & " " & Convert.ToString(value)), parameterName:=PaymentSummaryReportCriteriaArguments.FieldNames.EndDate)
            End Set
        End Property
        ''' <summary>
        ''' Dynamic-parameter check for the end date column.
        ''' </summary>
        Public Function HasDynamicEndDate() As Boolean
            Return HasDynamicParameter(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.EndDate)
        End Function
        ''' <summary>
        ''' Empty string means no dynamic parameter is set for the end date.
        ''' </summary>
        Public Property EndDateDynamicParameterTypeID As String
            Get
                Dim param As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.EndDate)
                If param Is Nothing Then
                    Return String.Empty
                End If
                Return param.DynamicParameterTypeID
            End Get
            Set(value As String)
                SetDynamicFilter(ViewTableName, FieldNames.EndDate, DbType.DateTime, value, FieldNames.EndDate)
            End Set
        End Property
        ''' <summary>
        ''' Sets both end date bounds at once. Alternatively, assign FromEndDate and ToEndDate, each
        ''' of which sets one bound.
        ''' </summary>
        Public Sub SetEndDateDateRange(fromDate As Date, toDate As Date)
            SetDateRange(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.EndDate, fromDate, toDate, fromDescription:="End Date >= " & fromDate.ToShortDateString(), toDescription:="End Date <= " & toDate.ToShortDateString())
        End Sub
        ''' <summary>
        ''' Lower end date bound under GetFromParameterName; returns Constants.EmptyDateValue when
        ''' unset.
        ''' </summary>
        Public Property FromEndDate As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.EndDate, Me.GetFromParameterName(PaymentSummaryReportCriteriaArguments.FieldNames.EndDate), Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                SetFilter(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.EndDate, DbType.DateTime, value, arithOperator:=">=", description:="End Date >= " & value.ToShortDateString, parameterName:=Me.GetFromParameterName(PaymentSummaryReportCriteriaArguments.FieldNames.EndDate))
            End Set
        End Property
        ''' <summary>
        ''' Upper end date bound under GetToParameterName.
        ''' </summary>
        Public Property ToEndDate As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.EndDate, Me.GetToParameterName(PaymentSummaryReportCriteriaArguments.FieldNames.EndDate), Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                SetFilter(ViewTableName, PaymentSummaryReportCriteriaArguments.FieldNames.EndDate, DbType.DateTime, value, arithOperator:="<=", description:="End Date <= " & value.ToShortDateString, parameterName:=Me.GetToParameterName(PaymentSummaryReportCriteriaArguments.FieldNames.EndDate))
            End Set
        End Property

    End Class


    Partial Public Class InternalSalesReportCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Every member of this class addresses this view. Column names are string literals
        ''' repeated in each member, so renaming a column means editing every one of them.
        ''' </summary>
        Public Const ViewTableName As String = "vw_InternalSalesReport"
        ''' <summary>
        ''' Creates criteria without loading anything from another argument set.
        ''' </summary>
        Public Sub New()
        End Sub
        ''' <summary>
        ''' Hands an existing FilterArguments to LoadFromBaseArgs, so general criteria can be read
        ''' and changed through the typed members below.
        ''' </summary>
        Public Sub New(args As FilterArguments)
            LoadFromBaseArgs(args)
        End Sub

        ''' <summary>
        ''' Single-value payment run filter whose label prefix is Payment Run followed by the
        ''' operator and the caller's text.
        ''' </summary>
        Public Sub SetPaymentRunId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PaymentRunID", DbType.Int32, value, arithOperator:=arithOperator, description:=("Payment Run" & arithOperator & " " & description), parameterName:="PaymentRunID")
        End Sub
        ''' <summary>
        ''' The attributes carry metadata: DisplayName gives the label, UIHint names the editor
        ''' template MultiSelectPaymentRuns, RadPropertyKey repeats this view and column, and
        ''' RadListFilter marks a multi-select list with default 0.
        ''' </summary>
        <DisplayName("Payment Run")>
        <RadPropertyKey(ViewTableName, "PaymentRunID")>
        <UIHint("MultiSelectPaymentRuns")>
        <RadListFilter(isMultiSelectList:=True, defaultValue:=0)>
        Public Property PaymentRunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "PaymentRunID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "PaymentRunID", DbType.Int32, value, arithOperator:=arithOperator, description:=("Payment Run " & arithOperator & " " & Convert.ToString(value)), parameterName:="PaymentRunID")
            End Set
        End Property
        ''' <summary>
        ''' Supplies the payment run choices for the list filter above.
        ''' </summary>
        Public ReadOnly Property PaymentRun_DataSource As DataTable
            Get
                ' The PaymentRun lookup is built from mSysArgs. When that is not set, the property
                ' returns Nothing rather than an empty table, so bindings must allow for Nothing.
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If

                ' A new PaymentRun is created and FetchListForComboControl runs on every read;
                ' nothing is cached, so each binding repeats the fetch.
                Dim dta As PaymentRun = New PaymentRun(mSysArgs)
                Return dta.FetchListForComboControl()
            End Get
        End Property
        ''' <summary>
        ''' Gets or sets the Payment Run criteria for PaymentRunIds in a Report.
        ''' </summary>
        ''' <value>The Payment Run identifiers.</value>
        ''' <returns>The Payment Run identifiers.</returns>
        Public Property PaymentRunIds As List(Of Object)
            Get
                ' Reads the same PaymentRunID entry that the single-value PaymentRunId property
                ' writes. A stored list is copied, a scalar is wrapped, and a missing entry gives
                ' an empty list.
                Dim param As FilterParameter = GetFilterParameter(ViewTableName, "PaymentRunID")
                If param Is Nothing Then
                    Return New List(Of Object)
                End If

                Dim result As List(Of Object) = New List(Of Object)
                If TypeOf (param.FieldValue) Is IList Then
                    For Each item As Object In DirectCast(param.FieldValue, IList)
                        result.Add(item)
                    Next
                Else
                    result.Add(param.FieldValue)
                End If

                Return result
            End Get
            Set(value As List(Of Object))
                ' Stores the list with "=" but no description or parameter name; SetPaymentRunIds
                ' supplies both.
                SetFilter(ViewTableName, "PaymentRunID", DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Example: values {4, 9} with codes {"Run 4", "Run 9"} give the description "Payment Run =
        ''' (Run 4, Run 9)". With codes Nothing or empty, the description is empty.
        ''' </summary>
        Public Sub SetPaymentRunIds(values As List(Of Object), codes As List(Of Object))
            Dim strDescr As String
            If codes IsNot Nothing Then
                strDescr = String.Join(", ", codes)
                If Len(strDescr) > 0 Then
                    strDescr = "Payment Run = (" & strDescr & ")"
                End If
            Else
                strDescr = String.Empty
            End If
            SetFilter(ViewTableName, "PaymentRunID", DbType.Int32, values, arithOperator:="=", description:=strDescr, parameterName:="PaymentRunID")
        End Sub

        ''' <summary>
        ''' Single-value product filter on ProductId, labelled Product plus the operator and the
        ''' caller's text.
        ''' </summary>
        Public Sub SetProductId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductId", DbType.Int32, value, arithOperator:=arithOperator, description:=("Product" & arithOperator & " " & description), parameterName:="ProductId")
        End Sub

        ''' <summary>
        ''' Marked as a multi-select list with default 0 but typed as one Integer; ProductIds is the
        ''' member that returns every selected value.
        ''' </summary>
        <RadListFilter(isMultiSelectList:=True, defaultValue:=0)>
        Public Property ProductId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "ProductId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "ProductId", DbType.Int32, value, arithOperator:=arithOperator, description:=("Product " & arithOperator & " " & Convert.ToString(value)), parameterName:="ProductId")
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing without mSysArgs. Otherwise it builds a new Product and fetches its
        ''' combo list on every read.
        ''' </summary>
        Public ReadOnly Property Product_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If

                Dim dta As Product = New Product(mSysArgs)
                Return dta.FetchListForComboControl()
            End Get
        End Property
        ''' <summary>
        ''' Gets or sets the Product criteria for ProductIds in a Report.
        ''' </summary>
        ''' <value>The Product identifiers.</value>
        ''' <returns>The Product identifiers.</returns>
        Public Property ProductIds As List(Of Object)
            Get
                ' Same flattening as PaymentRunIds: a stored IList is copied element by element,
                ' anything else becomes a one-element list.
                Dim param As FilterParameter = GetFilterParameter(ViewTableName, "ProductId")
                If param Is Nothing Then
                    Return New List(Of Object)
                End If

                Dim result As List(Of Object) = New List(Of Object)
                If TypeOf (param.FieldValue) Is IList Then
                    For Each fieldname As Object In DirectCast(param.FieldValue, IList)
                        result.Add(fieldname)
                    Next
                Else
                    result.Add(param.FieldValue)
                End If

                Return result
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "ProductId", DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Joins the product codes for the label, for example {"A1", "B2"} gives "Product = (A1,
        ''' B2)". Nothing or an empty list leaves the description empty.
        ''' </summary>
        Public Sub SetProductIds(values As List(Of Object), codes As List(Of Object))
            Dim strDescr As String
            If codes IsNot Nothing Then
                strDescr = String.Join(", ", codes)
                If Len(strDescr) > 0 Then
                    strDescr = "Product = (" & strDescr & ")"
                End If
            Else
                strDescr = String.Empty
            End If
            SetFilter(ViewTableName, "ProductId", DbType.Int32, values, arithOperator:="=", description:=strDescr, parameterName:="ProductId")
        End Sub

        ''' <summary>
        ''' Single-value filter on the ProductGroupID column, with the same text used as parameter
        ''' name.
        ''' </summary>
        Public Sub SetProductGroupId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductGroupID", DbType.Int32, value, arithOperator:=arithOperator, description:=("Product Group" & arithOperator & " " & description), parameterName:="ProductGroupID")
        End Sub

        ''' <summary>
        ''' Multi-select metadata on a single Integer property; ProductGroupIds holds the full
        ''' selection.
        ''' </summary>
        <RadListFilter(isMultiSelectList:=True, defaultValue:=0)>
        Public Property ProductGroupId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "ProductGroupID", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "ProductGroupID", DbType.Int32, value, arithOperator:=arithOperator, description:=("Product Group " & arithOperator & " " & Convert.ToString(value)), parameterName:="ProductGroupID")
            End Set
        End Property

        ''' <summary>
        ''' Choice list for product groups, built from a new ProductGroup on each read; returns
        ''' Nothing when mSysArgs is not set.
        ''' </summary>
        Public ReadOnly Property ProductGroup_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If

                Dim dta As ProductGroup = New ProductGroup(mSysArgs)
                Return dta.FetchListForComboControl()
            End Get
        End Property
        ''' <summary>
        ''' Gets or sets the Product Group criteria for ProductGroupIds in a Report.
        ''' </summary>
        ''' <value>The Product Group identifiers.</value>
        ''' <returns>The Product Group identifiers.</returns>
        Public Property ProductGroupIds As List(Of Object)
            Get
                ' Reads the raw ProductGroupID entry so a stored list is returned in full rather
                ' than as one typed value.
                Dim param As FilterParameter = GetFilterParameter(ViewTableName, "ProductGroupID")
                If param Is Nothing Then
                    Return New List(Of Object)
                End If

                Dim result As List(Of Object) = New List(Of Object)
                If TypeOf (param.FieldValue) Is IList Then
                    For Each fieldname As Object In DirectCast(param.FieldValue, IList)
                        result.Add(fieldname)
                    Next
                Else
                    result.Add(param.FieldValue)
                End If

                Return result
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "ProductGroupID", DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Builds "Product Group = (...)" from the codes and stores the identifier list with "="
        ''' under the ProductGroupID parameter name.
        ''' </summary>
        Public Sub SetProductGroupIds(values As List(Of Object), codes As List(Of Object))
            Dim strDescr As String
            If codes IsNot Nothing Then
                strDescr = String.Join(", ", codes)
                If Len(strDescr) > 0 Then
                    strDescr = "Product Group = (" & strDescr & ")"
                End If
            Else
                strDescr = String.Empty
            End If
            SetFilter(ViewTableName, "ProductGroupID", DbType.Int32, values, arithOperator:="=", description:=strDescr, parameterName:="ProductGroupID")
        End Sub

        ''' <summary>
        ''' Writes the SupplierId column of this view with the label prefix Supplier; the column
        ''' text is also the parameter name.
        ''' </summary>
        Public Sub SetSupplierId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierId", DbType.Int32, value, arithOperator:=arithOperator, description:=("Supplier" & arithOperator & " " & description), parameterName:="SupplierId")
        End Sub

    End Class


End Class
