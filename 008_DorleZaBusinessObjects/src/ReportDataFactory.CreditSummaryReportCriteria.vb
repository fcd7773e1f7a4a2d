' Typed report-criteria wrappers over FilterArguments, nested inside the partial
' ReportDataFactory. Each typed property or Set method turns a value into a SetFilter call with
' four parts: the class's view name and a field key, an operator, a readable description, and a
' parameter name. Getters read values back through GetFilterValue, each with a default for its
' type. Id-list filters store a whole list as one filter value and flatten it back into a List(Of
' Object) when read. Date fields also get from/to bounds, range setters and dynamic parameters.
' The constructors that take a FilterArguments load its existing filters, so the same criteria can
' be read through the typed members.
Imports System.ComponentModel
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.Core.Utils

Partial Public Class ReportDataFactory
    Implements IReportDataFactory

    Partial Public Class PackrunChargesReportCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Sets the Facility criteria for the view
        ''' </summary>
        Public Sub SetFacilityIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            ' Holds the description text for the filter. It stays empty when no codes are given,
            ' so the filter is stored without a display label.
            Dim strCodes As String
            If codes IsNot Nothing Then
                ' Assemble a list of the codes for display purposes 
                strCodes = String.Join(", ", codes)
                ' An empty codes list joins to "", so the "Facility = (...)" wrapper is added only
                ' when some text was produced. For example, codes {"F1", "F2"} give "Facility =
                ' (F1, F2)".
                If Len(strCodes) > 0 Then
                    strCodes = "Facility = (" & strCodes & ")"
                End If
            Else
                strCodes = String.Empty
            End If
            ' The whole values list goes in as a single filter value with "=", keyed on FacilityId
            ' as both the field and the parameter name.
            SetFilter(ViewTableName, "FacilityId", DbType.Int32, values, "=", strCodes, "FacilityId")
        End Sub

        ''' <summary>
        ''' Neither accessor calls SetFilter, so setting this flag adds nothing to the filter set.
        ''' </summary>
        Public Property SummaryMode As Boolean
            Get
                Return _SummaryMode
            End Get
            Set(ByVal value As Boolean)
                _SummaryMode = value
            End Set
        End Property

        ''' <summary>
        ''' Like SummaryMode, this is a plain stored flag and is not turned into a filter condition
        ''' here.
        ''' </summary>
        Public Property ShowActualInvoicedAmounts As Boolean
            Get
                Return _ShowActualInvoicedAmounts
            End Get
            Set(ByVal value As Boolean)
                _ShowActualInvoicedAmounts = value
            End Set
        End Property

        ''' <summary>
        ''' Column-name constants for this criteria class; each value is the literal field string.
        ''' </summary>
        Public Class FieldNames

            Public Const Type As String = "Type"
            Public Const PackrunId As String = "PackrunId"
            Public Const PackrunCode As String = "PackrunCode"
            Public Const StartDateTime As String = "StartDateTime"
            ''' <summary>
            ''' Defined in terms of ThroughputTypeId, so TypeId and ThroughputTypeId both evaluate
            ''' to "ThroughputTypeId". A VB constant may refer to another constant declared later in
            ''' the same class.
            ''' </summary>
            Public Const TypeId As String = ThroughputTypeId
            Public Const ThroughputTypeId As String = "ThroughputTypeId"
            Public Const ThroughputTypeCode As String = "ThroughputTypeCode"
            Public Const ThroughputTypeDescription As String = "ThroughputTypeDescription"
            Public Const PackrunChargeTypeId As String = "PackrunChargeTypeId"
            Public Const PackrunChargeTypeDescription As String = "PackrunChargeTypeDescription"
            Public Const ProductId As String = "ProductId"
            Public Const ProductCode As String = "ProductCode"
            Public Const ProductDescription As String = "ProductDescription"
            Public Const ProduceId As String = "ProduceId"
            Public Const ProduceCode As String = "ProduceCode"
            Public Const ProduceDescription As String = "ProduceDescription"
            Public Const VarietyId As String = "VarietyId"
            Public Const VarietyCode As String = "VarietyCode"
            Public Const VarietyDescription As String = "VarietyDescription"
            Public Const PackagingMaterialId As String = "PackagingMaterialId"
            Public Const PackagingMaterialCode As String = "PackagingMaterialCode"
            Public Const PackagingMaterialDescription As String = "PackagingMaterialDescription"
            Public Const PackagingMaterialSetId As String = "PackagingMaterialSetId"
            Public Const PackagingMaterialSetCode As String = "PackagingMaterialSetCode"
            Public Const PackagingMaterialSetDescription As String = "PackagingMaterialSetDescription"
            Public Const GradeId As String = "GradeId"
            Public Const GradeCode As String = "GradeCode"
            Public Const GradeDescription As String = "GradeDescription"
            Public Const Quantity As String = "Quantity"
            Public Const [Weight] As String = "Weight"
            Public Const Rate As String = "Rate"

        End Class

    End Class

    ''' <summary>
    ''' Criteria for the credit summary report. For most fields, the SetX method and the X property
    ''' write to the same view and field key. The Set method takes caller-supplied description text,
    ''' while the property builds the description from the value itself.
    ''' </summary>
    Public Class CreditSummaryReportCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Every filter this class sets or reads is keyed by this view name, so the getters find
        ''' only entries stored under it.
        ''' </summary>
        Public Const ViewTableName As String = "vw_CreditSummaryReport"

        Public Sub New()
            MyBase.New()

        End Sub

        ''' <summary>
        ''' Calls the base constructor first and then LoadFromBaseArgs(args), so filters built on a
        ''' plain FilterArguments become readable through the typed properties below.
        ''' </summary>
        Public Sub New(ByVal args As FilterArguments)
            MyBase.New()

            LoadFromBaseArgs(args)

        End Sub

        ''' <summary>
        ''' The description joins label and operator with no space between them. For example,
        ''' SetOrderNumber("A1", "A1", "&gt;") gives "Order Number&gt; A1". The parameter name is
        ''' the bare "OrderNumber".
        ''' </summary>
        Public Sub SetOrderNumber(ByVal value As String, ByVal [description] As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "OrderNumber", DbType.String, value, [arithOperator], String.Concat("Order Number", [arithOperator], " ", [description]), "OrderNumber")
        End Sub

        <DisplayName("Order Number")>
        <RadPropertyKey(ViewTableName, "OrderNumber")>
        Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' arithOperator is ignored when reading. The getter returns the stored value for
                ' the field, or "" when no OrderNumber filter exists.
                Return GetFilterValue(ViewTableName, "OrderNumber", String.Empty)
            End Get
            Set(ByVal value As String)
                ' Convert.ToString turns a Nothing value into "". The parameter name is the bare
                ' "OrderNumber", the same one SetOrderNumber uses, rather than the view-qualified
                ' form used by the other string properties.
                SetFilter(ViewTableName, "OrderNumber", DbType.String, value, [arithOperator], String.Concat("Order Number ", [arithOperator], " ", Convert.ToString(value)), "OrderNumber")
            End Set
        End Property

        Public Sub SetGlCode(ByVal value As String, ByVal [description] As String, Optional ByVal arithOperator As String = "=")
            ' The field key is "GLCode" with an upper-case GL, the same key the GlCode getter
            ' reads and FieldNames.GlCode holds.
            SetFilter(ViewTableName, "GLCode", DbType.String, value, [arithOperator], String.Concat("GLCode", [arithOperator], " ", [description]), "GLCode")
        End Sub

        Public Property GlCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "GLCode", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The parameter name is view-qualified ("vw_CreditSummaryReport.GLCode"), whereas
                ' SetGlCode passes "GLCode". Setting GlCode(">=") = "4000" records operator ">="
                ' with the description "GLCode >= 4000".
                SetFilter(ViewTableName, "GLCode", DbType.String, value, [arithOperator], String.Concat("GLCode ", [arithOperator], " ", Convert.ToString(value)), ViewTableName & ".GLCode")
            End Set
        End Property

        Public Sub SetCustomerCode(ByVal value As String, ByVal [description] As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "CustomerCode", DbType.String, value, [arithOperator], String.Concat("Customer Code", [arithOperator], " ", [description]), "CustomerCode")
        End Sub

        <DisplayName("Customer Code")>
        <RadPropertyKey(ViewTableName, "CustomerCode")>
        Public Property CustomerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns "" when no CustomerCode filter is present.
                Return GetFilterValue(ViewTableName, "CustomerCode", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The description uses the value itself, e.g. "Customer Code = C01", unlike
                ' SetCustomerCode, which takes caller text.
                SetFilter(ViewTableName, "CustomerCode", DbType.String, value, [arithOperator], String.Concat("Customer Code ", [arithOperator], " ", Convert.ToString(value)), ViewTableName & ".CustomerCode")
            End Set
        End Property

        Public Sub SetCustomerDescription(ByVal value As String, ByVal [description] As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "CustomerDescription", DbType.String, value, [arithOperator], String.Concat("Customer Description", [arithOperator], " ", [description]), "CustomerDescription")
        End Sub

        <DisplayName("Customer Description")>
        <RadPropertyKey(ViewTableName, "CustomerDescription")>
        Public Property CustomerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "CustomerDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "CustomerDescription", DbType.String, value, [arithOperator], String.Concat("Customer Description ", [arithOperator], " ", Convert.ToString(value)), ViewTableName & ".CustomerDescription")
            End Set
        End Property

        ''' <summary>
        ''' The third RadPropertyKey argument, "YesNo", marks this as a yes/no field, the same as on
        ''' Priced.
        ''' </summary>
        <DisplayName("Packaging Charges Applicable")>
        <RadPropertyKey(ViewTableName, "PackagingChargesApplicable", "YesNo")>
        Public Property PackagingChargesApplicable(Optional ByVal arithOperator As String = "=") As Torvovia.Core.Data.YesNoAnyState
            Get
                ' With no filter present, the getter returns YesNoAnyState.Any.
                Return GetFilterValue(ViewTableName, "PackagingChargesApplicable", Torvovia.Core.Data.YesNoAnyState.Any)
            End Get
            Set(ByVal value As Torvovia.Core.Data.YesNoAnyState)
                ' Goes through SetYesNoAnyStateFilter instead of SetFilter, so that method decides
                ' how the chosen state becomes a condition. No DbType or parameter name is passed
                ' here.
                SetYesNoAnyStateFilter(ViewTableName, "PackagingChargesApplicable", value, [arithOperator], String.Concat("Packaging Charges Applicable", [arithOperator], " ", Convert.ToString(value)))
            End Set
        End Property

        ''' <summary>
        ''' Stores the filter under field key and parameter name "ExchequerCode"; the ExchequerCode
        ''' property setter below uses the view-qualified parameter name instead.
        ''' </summary>
        Public Sub SetExchequerCode(ByVal value As String, ByVal [description] As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "ExchequerCode", DbType.String, value, [arithOperator], String.Concat("Exchequer Code", [arithOperator], " ", [description]), "ExchequerCode")
        End Sub

        ''' <summary>
        ''' The getter returns "" when unset; the setter builds its description from the value.
        ''' </summary>
        Public Property ExchequerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "ExchequerCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "ExchequerCode", DbType.String, value, [arithOperator], String.Concat("Exchequer Code ", [arithOperator], " ", Convert.ToString(value)), ViewTableName & ".ExchequerCode")
            End Set
        End Property

        ''' <summary>
        ''' The filter value is the integer id, while the caller-supplied description (for example a
        ''' customer name) becomes the display text.
        ''' </summary>
        Public Sub SetCustomerId(ByVal value As Integer, ByVal [description] As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "CustomerID", DbType.Int32, value, [arithOperator], String.Concat("Customer", [arithOperator], " ", [description]), "CustomerID")
        End Sub

        Public Property CustomerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no CustomerID filter exists, so through this getter an id of 0
                ' looks the same as no filter.
                Return GetFilterValue(ViewTableName, "CustomerID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "CustomerID", DbType.Int32, value, [arithOperator], String.Concat("Customer ", [arithOperator], " ", Convert.ToString(value)), ViewTableName & ".CustomerID")
            End Set
        End Property

        ''' <summary>
        ''' Use this method to retrieve the Customers as a datasource to populate the field
        ''' </summary>
        Public ReadOnly Property Customer_DataSource() As DataTable
            Get
                ' Returns Nothing while mSysArgs is unset. Otherwise each read builds a new
                ' Customer and runs FetchListForComboControl again.
                Return If(mSysArgs Is Nothing, Nothing, New Customer(mSysArgs).FetchListForComboControl())
            End Get
        End Property

        ''' <summary>
        ''' Reads and writes the same "CustomerID" key as CustomerId and SetCustomerId, so the
        ''' single-id and list forms address one field.
        ''' </summary>
        Public Property CustomerIds As List(Of Object)
            Get
                Dim param As FilterParameter = GetFilterParameter(ViewTableName, "CustomerID")
                ' With no filter, an empty list is returned rather than Nothing, so callers can
                ' loop without a null check.
                If param Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim values As New List(Of Object)
                    ' Just in case the fieldvalue is already a list of ids (For FieldListFilters)
                    If param.FieldValue IsNot Nothing AndAlso TypeOf param.FieldValue Is IList Then
                        ' A stored list {3, 7} comes back as a new List(Of Object) holding 3 and
                        ' 7. Changing the returned list does not change the filter.
                        For Each value In CType(param.FieldValue, IList)
                            values.Add(value)
                        Next
                    Else
                        ' A single stored value such as 5 gives a one-item list. A Nothing
                        ' FieldValue also ends up here, giving a list that holds Nothing.
                        values.Add(param.FieldValue)
                    End If
                    Return values
                End If
            End Get
            Set(value As List(Of Object))
                ' This setter passes no description or parameter name, unlike SetCustomerIds,
                ' which also supplies display text.
                SetFilter(ViewTableName, "CustomerID", DbType.Int32, value, "=")
            End Set
        End Property

        Public Sub SetCustomerIds(values As List(Of Object), codes As List(Of Object))
            Dim strCodes As String
            If codes IsNot Nothing Then
                ' Assemble a list of the codes for display purposes 
                strCodes = String.Join(", ", codes)
                If Len(strCodes) > 0 Then
                    ' Codes {"C01", "C02"} give "Customer = (C01, C02)". An empty codes list joins
                    ' to "" and leaves the description empty.
                    strCodes = "Customer = (" & strCodes & ")"
                End If
            Else
                strCodes = String.Empty
            End If
            ' The values list is stored as one filter value with "=". CustomerIds flattens it back
            ' when read.
            SetFilter(ViewTableName, "CustomerID", DbType.Int32, values, "=", strCodes, "CustomerID")
        End Sub

        Public Sub SetOrderId(ByVal value As Integer, ByVal [description] As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "OrderID", DbType.Int32, value, [arithOperator], String.Concat("Order", [arithOperator], " ", [description]), "OrderID")
        End Sub

        Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no OrderID filter exists.
                Return GetFilterValue(ViewTableName, "OrderID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "OrderID", DbType.Int32, value, [arithOperator], String.Concat("Order ", [arithOperator], " ", Convert.ToString(value)), ViewTableName & ".OrderID")
            End Set
        End Property

        ''' <summary>
        ''' Use this method to retrieve the Orders as a datasource to populate the field
        ''' </summary>
        Public ReadOnly Property Order_DataSource() As DataTable
            Get
                ' Same pattern as Customer_DataSource: Nothing without mSysArgs, otherwise a fresh
                ' Order list fetched on each read.
                Return If(mSysArgs Is Nothing, Nothing, New Order(mSysArgs).FetchListForComboControl())
            End Get
        End Property

        ''' <summary>
        ''' Mirrors CustomerIds for the "OrderID" key, flattening a stored list and wrapping a
        ''' single value.
        ''' </summary>
        Public Property OrderIds As List(Of Object)
            Get
                Dim param As FilterParameter = GetFilterParameter(ViewTableName, "OrderID")
                If param Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim values As New List(Of Object)
                    ' Just in case the fieldvalue is already a list of ids (For FieldListFilters)
                    If param.FieldValue IsNot Nothing AndAlso TypeOf param.FieldValue Is IList Then
                        For Each value In CType(param.FieldValue, IList)
                            values.Add(value)
                        Next
                    Else
                        values.Add(param.FieldValue)
                    End If
                    Return values
                End If
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "OrderID", DbType.Int32, value, "=")
            End Set
        End Property

        Public Sub SetOrderIds(values As List(Of Object), codes As List(Of Object))
            Dim strCodes As String
            If codes IsNot Nothing Then
                ' Assemble a list of the codes for display purposes 
                strCodes = String.Join(", ", codes)
                If Len(strCodes) > 0 Then
                    ' Codes {"1001"} give "Order = (1001)". A null codes list leaves the
                    ' description empty.
                    strCodes = "Order = (" & strCodes & ")"
                End If
            Else
                strCodes = String.Empty
            End If
            SetFilter(ViewTableName, "OrderID", DbType.Int32, values, "=", strCodes, "OrderID")
        End Sub

        Public Sub SetPoNumber(ByVal value As String, ByVal [description] As String, Optional ByVal arithOperator As String = "=")
            ' The label "PONumber" is joined straight to the operator, giving text such as
            ' "PONumber= X".
            SetFilter(ViewTableName, "PONumber", DbType.String, value, [arithOperator], String.Concat("PONumber", [arithOperator], " ", [description]), "PONumber")
        End Sub

        Public Property PoNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns "" when no PONumber filter exists.
                Return GetFilterValue(ViewTableName, "PONumber", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "PONumber", DbType.String, value, [arithOperator], String.Concat("PONumber ", [arithOperator], " ", Convert.ToString(value)), ViewTableName & ".PONumber")
            End Set
        End Property

        <DisplayName("Priced")>
        <RadPropertyKey(ViewTableName, "Priced", "YesNo")>
        Public Property Priced(Optional ByVal arithOperator As String = "=") As Torvovia.Core.Data.YesNoAnyState
            Get
                ' Defaults to YesNoAnyState.Any when no Priced filter has been set.
                Return GetFilterValue(ViewTableName, "Priced", Torvovia.Core.Data.YesNoAnyState.Any)
            End Get
            Set(ByVal value As Torvovia.Core.Data.YesNoAnyState)
                ' Uses the same yes/no/any route as PackagingChargesApplicable, through
                ' SetYesNoAnyStateFilter.
                SetYesNoAnyStateFilter(ViewTableName, "Priced", value, [arithOperator], String.Concat("Priced", [arithOperator], " ", Convert.ToString(value)))
            End Set
        End Property

        Public Sub SetCreditDate(ByVal value As Date, ByVal [description] As String, Optional ByVal arithOperator As String = "=")
            ' Stored as a DbType.DateTime filter under the bare "CreditDate" parameter name.
            SetFilter(ViewTableName, "CreditDate", DbType.DateTime, value, [arithOperator], String.Concat("Credit Date", [arithOperator], " ", [description]), "CreditDate")
        End Sub

        Public Property CreditDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' New Date is Date.MinValue, which is what comes back when no CreditDate filter is
                ' present. FromCreditDate and ToCreditDate use Constants.EmptyDateValue instead.
                Return GetFilterValue(ViewTableName, "CreditDate", New Date)
            End Get
            Set(ByVal value As Date)
                ' Convert.ToString writes the full date and time into the description, whereas the
                ' range setters use ToShortDateString.
                SetFilter(ViewTableName, "CreditDate", DbType.DateTime, value, [arithOperator], String.Concat("Credit Date ", [arithOperator], " ", Convert.ToString(value)), ViewTableName & ".CreditDate")
            End Set
        End Property

        Public Function HasDynamicCreditDate() As Boolean
            ' True when a dynamic parameter has been recorded for CreditDate, for example through
            ' CreditDateDynamicParameterTypeID.
            Return HasDynamicParameter(ViewTableName, "CreditDate")
        End Function
        Public Property CreditDateDynamicParameterTypeID() As String
            Get
                Dim dynamicFilterParam As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "CreditDate")
                ' Returns "" when no dynamic parameter exists; otherwise returns that parameter's
                ' type id string.
                If dynamicFilterParam Is Nothing Then
                    Return String.Empty
                Else
                    Return dynamicFilterParam.DynamicParameterTypeID
                End If

            End Get
            Set(ByVal value As String)
                ' The value is a dynamic parameter type id string, recorded on the DateTime field
                ' CreditDate under the parameter name "CreditDate".
                SetDynamicFilter(ViewTableName, "CreditDate", DbType.DateTime, value, "CreditDate")
            End Set
        End Property

        Public Sub SetCreditDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            ' Sets both bounds in one call and passes their two descriptions, ">=" and "<=".
            ' ToShortDateString follows the current culture's short date format.
            SetDateRange(ViewTableName, "CreditDate", fromDate, toDate, String.Concat("Credit Date >= ", fromDate.ToShortDateString()), String.Concat("Credit Date <= ", toDate.ToShortDateString()))
        End Sub

        Public Property FromCreditDate() As Date
            Get
                ' Reads the lower bound by the parameter name from GetFromParameterName, so it
                ' picks up the ">=" value rather than the "<=" one on the same field.
                Return GetFilterValue(ViewTableName, "CreditDate", GetFromParameterName("CreditDate"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' Keyed by GetFromParameterName("CreditDate"), the name the FromCreditDate getter
                ' reads, and always uses ">=" regardless of any operator.
                SetFilter(ViewTableName, "CreditDate", DbType.DateTime, value, ">=", String.Concat("Credit Date >= ", value.ToShortDateString()), GetFromParameterName("CreditDate"))
            End Set
        End Property

        Public Property ToCreditDate() As Date
            Get
                Return GetFilterValue(ViewTableName, "CreditDate", GetToParameterName("CreditDate"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' Keyed by GetToParameterName("CreditDate"), the name ToCreditDate reads, and
                ' always uses "<=".
                SetFilter(ViewTableName, "CreditDate", DbType.DateTime, value, "<=", String.Concat("Credit Date <= ", value.ToShortDateString()), GetToParameterName("CreditDate"))
            End Set
        End Property

        Public Sub SetCreditRef(ByVal value As String, ByVal [description] As String, Optional ByVal arithOperator As String = "=")
            ' The caller's description follows "Credit Ref" plus the operator. The filter value
            ' itself is the reference string.
            SetFilter(ViewTableName, "CreditRef", DbType.String, value, [arithOperator], String.Concat("Credit Ref", [arithOperator], " ", [description]), "CreditRef")
        End Sub

        Public Property CreditRef(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns "" when no CreditRef filter exists.
                Return GetFilterValue(ViewTableName, "CreditRef", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "CreditRef", DbType.String, value, [arithOperator], String.Concat("Credit Ref ", [arithOperator], " ", Convert.ToString(value)), ViewTableName & ".CreditRef")
            End Set
        End Property

        Public Sub SetCreditNoteId(ByVal value As Integer, ByVal [description] As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "CreditNoteID", DbType.Int32, value, [arithOperator], String.Concat("Credit Note", [arithOperator], " ", [description]), "CreditNoteID")
        End Sub

        Public Property CreditNoteId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no CreditNoteID filter exists.
                Return GetFilterValue(ViewTableName, "CreditNoteID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "CreditNoteID", DbType.Int32, value, [arithOperator], String.Concat("Credit Note ", [arithOperator], " ", Convert.ToString(value)), ViewTableName & ".CreditNoteID")
            End Set
        End Property

        ''' <summary>
        ''' Same flattening as CustomerIds, for the "CreditNoteID" key shared with CreditNoteId and
        ''' SetCreditNoteId.
        ''' </summary>
        Public Property CreditNoteIds As List(Of Object)
            Get
                Dim param As FilterParameter = GetFilterParameter(ViewTableName, "CreditNoteID")
                If param Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim values As New List(Of Object)
                    ' Just in case the fieldvalue is already a list of ids (For FieldListFilters)
                    If param.FieldValue IsNot Nothing AndAlso TypeOf param.FieldValue Is IList Then
                        For Each value In CType(param.FieldValue, IList)
                            values.Add(value)
                        Next
                    Else
                        values.Add(param.FieldValue)
                    End If
                    Return values
                End If
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "CreditNoteID", DbType.Int32, value, "=")
            End Set
        End Property

        Public Sub SetCreditNoteIds(values As List(Of Object), codes As List(Of Object))
            Dim strCodes As String
            If codes IsNot Nothing Then
                ' Assemble a list of the codes for display purposes 
                strCodes = String.Join(", ", codes)
                If Len(strCodes) > 0 Then
                    ' Codes {"CN1", "CN2"} give "Credit Note = (CN1, CN2)".
                    strCodes = "Credit Note = (" & strCodes & ")"
                End If
            Else
                strCodes = String.Empty
            End If
            SetFilter(ViewTableName, "CreditNoteID", DbType.Int32, values, "=", strCodes, "CreditNoteID")
        End Sub

        Public Sub SetDeletedDate(ByVal value As Date, ByVal [description] As String, Optional ByVal arithOperator As String = "=")
            ' Same date pattern as SetCreditDate, applied to the DeletedDate field.
            SetFilter(ViewTableName, "DeletedDate", DbType.DateTime, value, [arithOperator], String.Concat("Deleted Date", [arithOperator], " ", [description]), "DeletedDate")
        End Sub

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Returns Date.MinValue (New Date) when no DeletedDate filter is present.
                Return GetFilterValue(ViewTableName, "DeletedDate", New Date)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, "DeletedDate", DbType.DateTime, value, [arithOperator], String.Concat("Deleted Date ", [arithOperator], " ", Convert.ToString(value)), ViewTableName & ".DeletedDate")
            End Set
        End Property

        Public Function HasDynamicDeletedDate() As Boolean
            ' True only when DeletedDate carries a dynamic parameter.
            Return HasDynamicParameter(ViewTableName, "DeletedDate")
        End Function
        Public Property DeletedDateDynamicParameterTypeID() As String
            Get
                ' Looks up the dynamic parameter for DeletedDate; with none set, an empty string
                ' is returned.
                Dim dynamicFilterParam As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "DeletedDate")
                If dynamicFilterParam Is Nothing Then
                    Return String.Empty
                Else
                    Return dynamicFilterParam.DynamicParameterTypeID
                End If

            End Get
            Set(ByVal value As String)
                ' Records the dynamic parameter type id as a DateTime filter on DeletedDate.
                SetDynamicFilter(ViewTableName, "DeletedDate", DbType.DateTime, value, "DeletedDate")
            End Set
        End Property

        Public Sub SetDeletedDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            ' Both deleted-date bounds come from one call, each with its own short-date
            ' description.
            SetDateRange(ViewTableName, "DeletedDate", fromDate, toDate, String.Concat("Deleted Date >= ", fromDate.ToShortDateString()), String.Concat("Deleted Date <= ", toDate.ToShortDateString()))
        End Sub

        Public Property FromDeletedDate() As Date
            Get
                ' The lower bound is read by the from-parameter name, defaulting to
                ' Constants.EmptyDateValue.
                Return GetFilterValue(ViewTableName, "DeletedDate", GetFromParameterName("DeletedDate"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' Always stored with ">=" under the from-parameter name for DeletedDate.
                SetFilter(ViewTableName, "DeletedDate", DbType.DateTime, value, ">=", String.Concat("Deleted Date >= ", value.ToShortDateString()), GetFromParameterName("DeletedDate"))
            End Set
        End Property

        Public Property ToDeletedDate() As Date
            Get
                Return GetFilterValue(ViewTableName, "DeletedDate", GetToParameterName("DeletedDate"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' Always stored with "<=" under the to-parameter name, the one ToDeletedDate
                ' reads.
                SetFilter(ViewTableName, "DeletedDate", DbType.DateTime, value, "<=", String.Concat("Deleted Date <= ", value.ToShortDateString()), GetToParameterName("DeletedDate"))
            End Set
        End Property

        Public Sub SetProduct(ByVal value As String, ByVal [description] As String, Optional ByVal arithOperator As String = "=")
            ' Product is filtered as a string value, with the caller's description after "Product"
            ' plus the operator.
            SetFilter(ViewTableName, "Product", DbType.String, value, [arithOperator], String.Concat("Product", [arithOperator], " ", [description]), "Product")
        End Sub

        Public Property Product(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns "" when no Product filter exists.
                Return GetFilterValue(ViewTableName, "Product", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "Product", DbType.String, value, [arithOperator], String.Concat("Product ", [arithOperator], " ", Convert.ToString(value)), ViewTableName & ".Product")
            End Set
        End Property

        Public Sub SetQuantity(ByVal value As Integer, ByVal [description] As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "Quantity", DbType.Int32, value, [arithOperator], String.Concat("Quantity", [arithOperator], " ", [description]), "Quantity")
        End Sub

        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no Quantity filter exists.
                Return GetFilterValue(ViewTableName, "Quantity", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "Quantity", DbType.Int32, value, [arithOperator], String.Concat("Quantity ", [arithOperator], " ", Convert.ToString(value)), ViewTableName & ".Quantity")
            End Set
        End Property

        Public Sub SetRate(ByVal value As Decimal, ByVal [description] As String, Optional ByVal arithOperator As String = "=")
            ' Stored with DbType.Decimal; the caller's description is appended after "Rate" plus
            ' the operator.
            SetFilter(ViewTableName, "Rate", DbType.Decimal, value, [arithOperator], String.Concat("Rate", [arithOperator], " ", [description]), "Rate")
        End Sub

        Public Property Rate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' Returns zero when no Rate filter exists.
                Return GetFilterValue(ViewTableName, "Rate", 0.0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, "Rate", DbType.Decimal, value, [arithOperator], String.Concat("Rate ", [arithOperator], " ", Convert.ToString(value)), ViewTableName & ".Rate")
            End Set
        End Property

        Public Sub SetTotal(ByVal value As Decimal, ByVal [description] As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "Total", DbType.Decimal, value, [arithOperator], String.Concat("Total", [arithOperator], " ", [description]), "Total")
        End Sub

        Public Property Total(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' Returns zero when no Total filter exists.
                Return GetFilterValue(ViewTableName, "Total", 0.0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, "Total", DbType.Decimal, value, [arithOperator], String.Concat("Total ", [arithOperator], " ", Convert.ToString(value)), ViewTableName & ".Total")
            End Set
        End Property

        Public Sub SetFruitPerPack(ByVal value As Integer, ByVal [description] As String, Optional ByVal arithOperator As String = "=")
            ' An integer filter; the label "Fruit Per Pack" is joined straight to the operator.
            SetFilter(ViewTableName, "FruitPerPack", DbType.Int32, value, [arithOperator], String.Concat("Fruit Per Pack", [arithOperator], " ", [description]), "FruitPerPack")
        End Sub

        Public Property FruitPerPack(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no FruitPerPack filter exists.
                Return GetFilterValue(ViewTableName, "FruitPerPack", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "FruitPerPack", DbType.Int32, value, [arithOperator], String.Concat("Fruit Per Pack ", [arithOperator], " ", Convert.ToString(value)), ViewTableName & ".FruitPerPack")
            End Set
        End Property

        ' Enumeration of field names to avoid using string literals
        Public Class FieldNames

            ''' <summary>
            ''' These values match the field keys passed to SetFilter above, including the
            ''' upper-case ID suffixes such as "CustomerID" and "CreditNoteID".
            ''' </summary>
            Public Const OrderNumber As String = "OrderNumber"
            Public Const GlCode As String = "GLCode"
            Public Const CustomerCode As String = "CustomerCode"
            Public Const CustomerDescription As String = "CustomerDescription"
            Public Const PackagingChargesApplicable As String = "PackagingChargesApplicable"
            Public Const ExchequerCode As String = "ExchequerCode"
            Public Const CustomerId As String = "CustomerID"
            Public Const OrderId As String = "OrderID"
            Public Const PoNumber As String = "PONumber"
            Public Const Priced As String = "Priced"
            Public Const CreditDate As String = "CreditDate"
            Public Const CreditRef As String = "CreditRef"
            Public Const CreditNoteId As String = "CreditNoteID"
            Public Const DeletedDate As String = "DeletedDate"
            Public Const Product As String = "Product"
            Public Const Quantity As String = "Quantity"
            Public Const Rate As String = "Rate"
            Public Const Total As String = "Total"
            Public Const FruitPerPack As String = "FruitPerPack"

        End Class

    End Class

    Partial Public Class PackrunSummaryPivotReportCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' The filters in this class are keyed by this view name, separate from the credit summary
        ''' view.
        ''' </summary>
        Public Const ViewTableName As String = "vw_PackrunSummaryPivotReport"

        Public Sub New()
            MyBase.New()

        End Sub

        Public Sub New(ByVal args As FilterArguments)
            MyBase.New()

            ' Loads the filters from args after the base constructor, the same as in the credit
            ' summary criteria.
            LoadFromBaseArgs(args)

        End Sub

        Public Sub SetPackrunId(ByVal value As Integer, ByVal [description] As String, Optional ByVal arithOperator As String = "=")
            ' Filters on the integer PackrunId field, with the caller's description following
            ' "Packrun" and the operator.
            SetFilter(ViewTableName, "PackrunId", DbType.Int32, value, [arithOperator], String.Concat("Packrun", [arithOperator], " ", [description]), "PackrunId")
        End Sub

    End Class

End Class
