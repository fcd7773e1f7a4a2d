' Holds the filter criteria for a service invoice summary report, kept as a nested class of the
' report data factory. Every criterion is stored through the inherited FilterArguments helpers
' against ViewTableName, using column names that start with DBFieldPrefix. For each column, a SetX
' method takes a value plus caller-written display text, and the matching property builds that
' text from the value and reads the value back with a type default. Id columns also get
' multi-value Ids properties and combo data sources built from mSysArgs. The two date columns add
' dynamic-parameter and from/to range support, where both bounds share one column and are told
' apart by parameter name.
Imports System.ComponentModel
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.DapperObjects
Imports DorleZa.BusinessObjects.ReportDataFactory.OutstandingCreditNotes
Imports DorleZa.BusinessObjects.ProductDispatchResourceEngagement
Imports Torvovia.CoolstoreMap

Partial Public Class ReportDataFactory : Implements IReportDataFactory

#Region " Outsatnding Reports"

#Region "Service Invoice Arguments"

        Partial Public Class ServiceInvoiceSummaryReportCriteriaArguments
            Inherits FilterArguments


            ''' <summary>
            ''' Stores a Description filter with display text supplied by the caller. The text is
            ''' label, operator, a space, then the description, with no space before the operator,
            ''' so operator "=" and description "abc" give "Description= abc". The last argument is
            ''' the unprefixed parameter name the filter is filed under.
            ''' </summary>
            Public Sub SetDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
                SetFilter(ViewTableName, DBFieldPrefix & "Description", DbType.String, value, arithOperator, "Description" & arithOperator & " " & description, "Description")
            End Sub
            ''' <summary>
            ''' The arithOperator argument only affects the setter; the getter does not pass it to
            ''' GetFilterValue, so reading with "&gt;" or "=" looks up the same entry.
            ''' </summary>
            Public Property Description(Optional ByVal arithOperator As String = "=") As String
                Get
                    ' Returns String.Empty when no Description filter is stored, so an empty
                    ' result also covers a filter on an empty string.
                    Return GetFilterValue(Of String)(ViewTableName, DBFieldPrefix & "Description", String.Empty)
                End Get
                Set(Value As String)
                    ' Unlike SetDescription, this builds the display text from the value itself
                    ' and starts it with DBFieldPrefix, e.g. operator "<>" and value "abc" give
                    ' the prefix followed by "Description <> abc".
                    SetFilter(ViewTableName, DBFieldPrefix & "Description", DbType.String, Value, arithOperator, DBFieldPrefix & "Description" & " " & arithOperator & " " & Convert.ToString(value), "Description")
                End Set
            End Property

            ''' <summary>
            ''' Decimal version of the same pattern, stored as DbType.Decimal. The visible label
            ''' "Charge Rate" has a space, while the column and parameter names "ChargeRate" do not,
            ''' and both string keys must stay in step with the getter.
            ''' </summary>
            Public Sub SetChargeRate(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
                SetFilter(ViewTableName, DBFieldPrefix & "ChargeRate", DbType.Decimal, value, arithOperator, "Charge Rate" & arithOperator & " " & description, "ChargeRate")
            End Sub
            Public Property ChargeRate(Optional ByVal arithOperator As String = "=") As Decimal
                Get
                    ' Decimal.Zero is returned when no ChargeRate filter exists, so a stored
                    ' filter of exactly 0 reads the same as no filter.
                    Return GetFilterValue(Of Decimal)(ViewTableName, DBFieldPrefix & "ChargeRate", Decimal.Zero)
                End Get
                Set(Value As Decimal)
                    ' Convert.ToString formats the decimal with the current culture, so 12.5 can
                    ' appear as "12,5" in the display text under a comma-decimal culture.
                    SetFilter(ViewTableName, DBFieldPrefix & "ChargeRate", DbType.Decimal, Value, arithOperator, DBFieldPrefix & "Charge Rate" & " " & arithOperator & " " & Convert.ToString(value), "ChargeRate")
                End Set
            End Property

            ''' <summary>
            ''' With operator "&gt;" and description "100", the stored display text reads "Nett&gt;
            ''' 100".
            ''' </summary>
            Public Sub SetNett(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
                SetFilter(ViewTableName, DBFieldPrefix & "Nett", DbType.Decimal, value, arithOperator, "Nett" & arithOperator & " " & description, "Nett")
            End Sub
            Public Property Nett(Optional ByVal arithOperator As String = "=") As Decimal
                Get
                    ' Falls back to Decimal.Zero when no Nett filter is stored.
                    Return GetFilterValue(Of Decimal)(ViewTableName, DBFieldPrefix & "Nett", Decimal.Zero)
                End Get
                Set(Value As Decimal)
                    SetFilter(ViewTableName, DBFieldPrefix & "Nett", DbType.Decimal, Value, arithOperator, DBFieldPrefix & "Nett" & " " & arithOperator & " " & Convert.ToString(value), "Nett")
                End Set
            End Property

            ''' <summary>
            ''' Same decimal pattern for the Gst column; the label, column suffix and parameter name
            ''' are all "Gst".
            ''' </summary>
            Public Sub SetGst(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
                SetFilter(ViewTableName, DBFieldPrefix & "Gst", DbType.Decimal, value, arithOperator, "Gst" & arithOperator & " " & description, "Gst")
            End Sub
            Public Property Gst(Optional ByVal arithOperator As String = "=") As Decimal
                Get
                    ' Returns Decimal.Zero when no Gst filter is set.
                    Return GetFilterValue(Of Decimal)(ViewTableName, DBFieldPrefix & "Gst", Decimal.Zero)
                End Get
                Set(Value As Decimal)
                    SetFilter(ViewTableName, DBFieldPrefix & "Gst", DbType.Decimal, Value, arithOperator, DBFieldPrefix & "Gst" & " " & arithOperator & " " & Convert.ToString(value), "Gst")
                End Set
            End Property

            ''' <summary>
            ''' Same decimal pattern for the Total column.
            ''' </summary>
            Public Sub SetTotal(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
                SetFilter(ViewTableName, DBFieldPrefix & "Total", DbType.Decimal, value, arithOperator, "Total" & arithOperator & " " & description, "Total")
            End Sub
            Public Property Total(Optional ByVal arithOperator As String = "=") As Decimal
                Get
                    Return GetFilterValue(Of Decimal)(ViewTableName, DBFieldPrefix & "Total", Decimal.Zero)
                End Get
                Set(Value As Decimal)
                    ' With operator "<=" and value 500, the display text is the prefix followed by
                    ' "Total <= 500".
                    SetFilter(ViewTableName, DBFieldPrefix & "Total", DbType.Decimal, Value, arithOperator, DBFieldPrefix & "Total" & " " & arithOperator & " " & Convert.ToString(value), "Total")
                End Set
            End Property

            ''' <summary>
            ''' Integer filter on DebtorId stored as DbType.Int32. The label drops the Id suffix, so
            ''' a description carrying a debtor code reads like "Debtor= AB01".
            ''' </summary>
            Public Sub SetDebtorId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
                SetFilter(ViewTableName, DBFieldPrefix & "DebtorId", DbType.Int32, value, arithOperator, "Debtor" & arithOperator & " " & description, "DebtorId")
            End Sub
            Public Property DebtorId(Optional ByVal arithOperator As String = "=") As Integer
                Get
                    ' Nothing converted to Integer is 0, so this returns 0 when no DebtorId filter
                    ' is stored.
                    Return GetFilterValue(Of Integer)(ViewTableName, DBFieldPrefix & "DebtorId", Nothing)
                End Get
                Set(ByVal Value As Integer)
                    ' The display text here shows the raw numeric id, not a code, e.g. the prefix
                    ' followed by "Debtor = 42".
                    SetFilter(ViewTableName, DBFieldPrefix & "DebtorId", DbType.Int32, Value, arithOperator, DBFieldPrefix & "Debtor" & " " & arithOperator & " " & Convert.ToString(value), "DebtorId")
                End Set
            End Property
            ''' <summary>
            ''' Constructs a new Debtor from mSysArgs and fetches its combo list on every read. It
            ''' returns Nothing while mSysArgs has not been set.
            ''' </summary>
            Public ReadOnly Property Debtor_DataSource() As DataTable
                Get
                    If mSysArgs Is Nothing Then Return Nothing
                    Return (New Debtor(mSysArgs).FetchListForComboControl())
                End Get
            End Property
            ''' <summary>
            ''' Multi-value view of the filter filed under parameter name "DebtorId", the same name
            ''' that SetDebtorIds and the DebtorId property use.
            ''' </summary>
            Public Property DebtorIds() As List(Of Object)
                Get
                    ' The lookup uses the bare parameter name, not the DBFieldPrefix column name
                    ' passed when setting.
                    Dim fp As FilterParameter = GetFilterParameter(ViewTableName, "DebtorId")
                    ' An absent filter gives a new empty list, never Nothing, so callers can
                    ' iterate the result directly.
                    If fp Is Nothing Then Return New List(Of Object)
                    Dim result As New List(Of Object)
                    ' A filter from SetDebtorIds holds a list, while one from the DebtorId
                    ' property holds a single integer. Both shapes become a list, e.g. a stored
                    ' list {3, 7} gives [3, 7] and a stored 5 gives [5].
                    If TypeOf (fp.FieldValue) Is IList Then
                        ' Copies the items into the new result list, so adding to or removing from
                        ' the returned list leaves the stored filter list unchanged.
                        For Each itm In CType(fp.FieldValue, IList)
                            result.Add(itm)
                        Next itm
                    Else
                        result.Add(fp.FieldValue)
                    End If
                    Return result
                End Get
                Set(ByVal Value As List(Of Object))
                    ' Uses the shorter SetFilter form with a fixed "=" and no display text or
                    ' parameter name; SetDebtorIds is the form that also records readable codes.
                    SetFilter(ViewTableName, DBFieldPrefix & "DebtorId", DbType.Int32, Value, "=")
                End Set
            End Property
            ''' <summary>
            ''' Sets a multi-value DebtorId filter. The values hold the ids and the codes are used
            ''' only for display; the two lists are not checked against each other for count or
            ''' order.
            ''' </summary>
            Public Sub SetDebtorIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))

                Dim display As String = String.Empty
                If codes IsNot Nothing Then
                    ' Codes {"AB01", "CD02"} give "Debtor = (AB01, CD02)". An empty codes list
                    ' joins to an empty string, so the display stays empty, as it does when codes
                    ' is Nothing.
                    display = String.Join(", ", codes)
                    If Len(display) > 0 Then display = "Debtor = (" & display & ")"
                End If

                ' The operator is always "=" here, and the list itself carries the set of accepted
                ' ids.
                SetFilter(ViewTableName, DBFieldPrefix & "DebtorId", DbType.Int32, values, "=", display, "DebtorId")

            End Sub
            ''' <summary>
            ''' String filter on DebtorCode; the label "Debtor Code" is spaced, while the column and
            ''' parameter names are not.
            ''' </summary>
            Public Sub SetDebtorCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
                SetFilter(ViewTableName, DBFieldPrefix & "DebtorCode", DbType.String, value, arithOperator, "Debtor Code" & arithOperator & " " & description, "DebtorCode")
            End Sub
            Public Property DebtorCode(Optional ByVal arithOperator As String = "=") As String
                Get
                    ' Returns String.Empty when no DebtorCode filter is stored.
                    Return GetFilterValue(Of String)(ViewTableName, DBFieldPrefix & "DebtorCode", String.Empty)
                End Get
                Set(Value As String)
                    SetFilter(ViewTableName, DBFieldPrefix & "DebtorCode", DbType.String, Value, arithOperator, DBFieldPrefix & "Debtor Code" & " " & arithOperator & " " & Convert.ToString(value), "DebtorCode")
                End Set
            End Property

            ''' <summary>
            ''' Same string pattern for DebtorDescription, labelled "Debtor Description".
            ''' </summary>
            Public Sub SetDebtorDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
                SetFilter(ViewTableName, DBFieldPrefix & "DebtorDescription", DbType.String, value, arithOperator, "Debtor Description" & arithOperator & " " & description, "DebtorDescription")
            End Sub
            Public Property DebtorDescription(Optional ByVal arithOperator As String = "=") As String
                Get
                    Return GetFilterValue(Of String)(ViewTableName, DBFieldPrefix & "DebtorDescription", String.Empty)
                End Get
                Set(Value As String)
                    SetFilter(ViewTableName, DBFieldPrefix & "DebtorDescription", DbType.String, Value, arithOperator, DBFieldPrefix & "Debtor Description" & " " & arithOperator & " " & Convert.ToString(value), "DebtorDescription")
                End Set
            End Property
            ''' <summary>
            ''' Same string pattern for DebtorAddress, labelled "Debtor Address".
            ''' </summary>
            Public Sub SetDebtorAddress(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
                SetFilter(ViewTableName, DBFieldPrefix & "DebtorAddress", DbType.String, value, arithOperator, "Debtor Address" & arithOperator & " " & description, "DebtorAddress")
            End Sub
            Public Property DebtorAddress(Optional ByVal arithOperator As String = "=") As String
                Get
                    Return GetFilterValue(Of String)(ViewTableName, DBFieldPrefix & "DebtorAddress", String.Empty)
                End Get
                Set(Value As String)
                    SetFilter(ViewTableName, DBFieldPrefix & "DebtorAddress", DbType.String, Value, arithOperator, DBFieldPrefix & "Debtor Address" & " " & arithOperator & " " & Convert.ToString(value), "DebtorAddress")
                End Set
            End Property

            ''' <summary>
            ''' Same string pattern for Reference; the label and the parameter name are both
            ''' "Reference".
            ''' </summary>
            Public Sub SetReference(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
                SetFilter(ViewTableName, DBFieldPrefix & "Reference", DbType.String, value, arithOperator, "Reference" & arithOperator & " " & description, "Reference")
            End Sub
            Public Property Reference(Optional ByVal arithOperator As String = "=") As String
                Get
                    Return GetFilterValue(Of String)(ViewTableName, DBFieldPrefix & "Reference", String.Empty)
                End Get
                Set(Value As String)
                    SetFilter(ViewTableName, DBFieldPrefix & "Reference", DbType.String, Value, arithOperator, DBFieldPrefix & "Reference" & " " & arithOperator & " " & Convert.ToString(value), "Reference")
                End Set
            End Property

            ''' <summary>
            ''' Same string pattern for PaymentTermsCode, labelled "Payment Terms Code".
            ''' </summary>
            Public Sub SetPaymentTermsCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
                SetFilter(ViewTableName, DBFieldPrefix & "PaymentTermsCode", DbType.String, value, arithOperator, "Payment Terms Code" & arithOperator & " " & description, "PaymentTermsCode")
            End Sub
            Public Property PaymentTermsCode(Optional ByVal arithOperator As String = "=") As String
                Get
                    Return GetFilterValue(Of String)(ViewTableName, DBFieldPrefix & "PaymentTermsCode", String.Empty)
                End Get
                Set(Value As String)
                    SetFilter(ViewTableName, DBFieldPrefix & "PaymentTermsCode", DbType.String, Value, arithOperator, DBFieldPrefix & "Payment Terms Code" & " " & arithOperator & " " & Convert.ToString(value), "PaymentTermsCode")
                End Set
            End Property

            ''' <summary>
            ''' Same string pattern for PaymentTermsText, labelled "Payment Terms Text".
            ''' </summary>
            Public Sub SetPaymentTermsText(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
                SetFilter(ViewTableName, DBFieldPrefix & "PaymentTermsText", DbType.String, value, arithOperator, "Payment Terms Text" & arithOperator & " " & description, "PaymentTermsText")
            End Sub
            Public Property PaymentTermsText(Optional ByVal arithOperator As String = "=") As String
                Get
                    Return GetFilterValue(Of String)(ViewTableName, DBFieldPrefix & "PaymentTermsText", String.Empty)
                End Get
                Set(Value As String)
                    SetFilter(ViewTableName, DBFieldPrefix & "PaymentTermsText", DbType.String, Value, arithOperator, DBFieldPrefix & "Payment Terms Text" & " " & arithOperator & " " & Convert.ToString(value), "PaymentTermsText")
                End Set
            End Property

            ''' <summary>
            ''' Integer filter on ServiceInvoiceTypeId, following the DebtorId pattern, with the
            ''' label "Service Invoice Type".
            ''' </summary>
            Public Sub SetServiceInvoiceTypeId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
                SetFilter(ViewTableName, DBFieldPrefix & "ServiceInvoiceTypeId", DbType.Int32, value, arithOperator, "Service Invoice Type" & arithOperator & " " & description, "ServiceInvoiceTypeId")
            End Sub
            Public Property ServiceInvoiceTypeId(Optional ByVal arithOperator As String = "=") As Integer
                Get
                    ' Nothing becomes 0 for an Integer, so 0 means no filter is stored.
                    Return GetFilterValue(Of Integer)(ViewTableName, DBFieldPrefix & "ServiceInvoiceTypeId", Nothing)
                End Get
                Set(ByVal Value As Integer)
                    SetFilter(ViewTableName, DBFieldPrefix & "ServiceInvoiceTypeId", DbType.Int32, Value, arithOperator, DBFieldPrefix & "Service Invoice Type" & " " & arithOperator & " " & Convert.ToString(value), "ServiceInvoiceTypeId")
                End Set
            End Property
            ''' <summary>
            ''' Builds a new ServiceInvoiceType from mSysArgs for each read. It returns Nothing
            ''' while mSysArgs is unset.
            ''' </summary>
            Public ReadOnly Property ServiceInvoiceType_DataSource() As DataTable
                Get
                    If mSysArgs Is Nothing Then Return Nothing
                    Return (New ServiceInvoiceType(mSysArgs).FetchListForComboControl())
                End Get
            End Property
            ''' <summary>
            ''' List view of the ServiceInvoiceTypeId filter, found by the unprefixed parameter
            ''' name.
            ''' </summary>
            Public Property ServiceInvoiceTypeIds() As List(Of Object)
                Get
                    Dim fp As FilterParameter = GetFilterParameter(ViewTableName, "ServiceInvoiceTypeId")
                    If fp Is Nothing Then Return New List(Of Object)
                    Dim result As New List(Of Object)
                    ' A single stored id is wrapped in a one-item list, and a stored list is
                    ' copied item by item.
                    If TypeOf (fp.FieldValue) Is IList Then
                        For Each itm In CType(fp.FieldValue, IList)
                            result.Add(itm)
                        Next itm
                    Else
                        result.Add(fp.FieldValue)
                    End If
                    Return result
                End Get
                Set(ByVal Value As List(Of Object))
                    ' Stores the list with a fixed "=" and no display text.
                    SetFilter(ViewTableName, DBFieldPrefix & "ServiceInvoiceTypeId", DbType.Int32, Value, "=")
                End Set
            End Property
            ''' <summary>
            ''' Multi-value ServiceInvoiceTypeId filter; the values are the ids and the codes only
            ''' shape the display text.
            ''' </summary>
            Public Sub SetServiceInvoiceTypeIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))

                Dim display As String = String.Empty
                If codes IsNot Nothing Then
                    display = String.Join(", ", codes)
                    ' Codes {"SV", "RP"} give "Service Invoice Type = (SV, RP)"; with no codes,
                    ' the display text stays empty.
                    If Len(display) > 0 Then display = "Service Invoice Type = (" & display & ")"
                End If

                SetFilter(ViewTableName, DBFieldPrefix & "ServiceInvoiceTypeId", DbType.Int32, values, "=", display, "ServiceInvoiceTypeId")

            End Sub
            ''' <summary>
            ''' String filter on ServiceInvoiceTypeCode, labelled "Service Invoice Type Code".
            ''' </summary>
            Public Sub SetServiceInvoiceTypeCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
                SetFilter(ViewTableName, DBFieldPrefix & "ServiceInvoiceTypeCode", DbType.String, value, arithOperator, "Service Invoice Type Code" & arithOperator & " " & description, "ServiceInvoiceTypeCode")
            End Sub
            Public Property ServiceInvoiceTypeCode(Optional ByVal arithOperator As String = "=") As String
                Get
                    Return GetFilterValue(Of String)(ViewTableName, DBFieldPrefix & "ServiceInvoiceTypeCode", String.Empty)
                End Get
                Set(Value As String)
                    SetFilter(ViewTableName, DBFieldPrefix & "ServiceInvoiceTypeCode", DbType.String, Value, arithOperator, DBFieldPrefix & "Service Invoice Type Code" & " " & arithOperator & " " & Convert.ToString(value), "ServiceInvoiceTypeCode")
                End Set
            End Property

            ''' <summary>
            ''' String filter on ServiceInvoiceTypeDescription, labelled "Service Invoice Type
            ''' Description".
            ''' </summary>
            Public Sub SetServiceInvoiceTypeDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
                SetFilter(ViewTableName, DBFieldPrefix & "ServiceInvoiceTypeDescription", DbType.String, value, arithOperator, "Service Invoice Type Description" & arithOperator & " " & description, "ServiceInvoiceTypeDescription")
            End Sub
            Public Property ServiceInvoiceTypeDescription(Optional ByVal arithOperator As String = "=") As String
                Get
                    Return GetFilterValue(Of String)(ViewTableName, DBFieldPrefix & "ServiceInvoiceTypeDescription", String.Empty)
                End Get
                Set(Value As String)
                    SetFilter(ViewTableName, DBFieldPrefix & "ServiceInvoiceTypeDescription", DbType.String, Value, arithOperator, DBFieldPrefix & "Service Invoice Type Description" & " " & arithOperator & " " & Convert.ToString(value), "ServiceInvoiceTypeDescription")
                End Set
            End Property

            ''' <summary>
            ''' Same string pattern for the Comment column.
            ''' </summary>
            Public Sub SetComment(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
                SetFilter(ViewTableName, DBFieldPrefix & "Comment", DbType.String, value, arithOperator, "Comment" & arithOperator & " " & description, "Comment")
            End Sub
            Public Property Comment(Optional ByVal arithOperator As String = "=") As String
                Get
                    Return GetFilterValue(Of String)(ViewTableName, DBFieldPrefix & "Comment", String.Empty)
                End Get
                Set(Value As String)
                    SetFilter(ViewTableName, DBFieldPrefix & "Comment", DbType.String, Value, arithOperator, DBFieldPrefix & "Comment" & " " & arithOperator & " " & Convert.ToString(value), "Comment")
                End Set
            End Property

            ''' <summary>
            ''' Single-value date filter stored as DbType.DateTime. For a span, use
            ''' SetServiceInvoiceDateDateRange or the From/To properties instead.
            ''' </summary>
            Public Sub SetServiceInvoiceDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
                SetFilter(ViewTableName, DBFieldPrefix & "ServiceInvoiceDate", DbType.DateTime, value, arithOperator, "Service Invoice Date" & arithOperator & " " & description, "ServiceInvoiceDate")
            End Sub
            Public Property ServiceInvoiceDate(Optional ByVal arithOperator As String = "=") As Date
                Get
                    ' The default here is DateTime.MinValue, while the From/To getters default to
                    ' Constants.EmptyDateValue, so a test for "unset" must compare against the
                    ' default of the getter it read.
                    Return GetFilterValue(Of DateTime)(ViewTableName, DBFieldPrefix & "ServiceInvoiceDate", DateTime.MinValue)
                End Get
                Set(Value As Date)
                    ' Convert.ToString on a Date gives date and time in the current culture's
                    ' format, unlike the ToShortDateString used for range bounds.
                    SetFilter(ViewTableName, DBFieldPrefix & "ServiceInvoiceDate", DbType.DateTime, Value, arithOperator, DBFieldPrefix & "Service Invoice Date" & " " & arithOperator & " " & Convert.ToString(value), "ServiceInvoiceDate")
                End Set
            End Property
            ''' <summary>
            ''' Reports whether a dynamic filter, identified by a type id rather than a fixed date,
            ''' is held under ServiceInvoiceDate.
            ''' </summary>
            Public Function HasDynamicServiceInvoiceDate() As Boolean
                Return HasDynamicParameter(ViewTableName, "ServiceInvoiceDate")
            End Function
            ''' <summary>
            ''' The getter returns String.Empty when no dynamic filter exists; otherwise it returns
            ''' the stored DynamicParameterTypeID.
            ''' </summary>
            Public Property ServiceInvoiceDateDynamicParameterTypeID() As String
                Get
                    Dim fp As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "ServiceInvoiceDate")
                    If fp Is Nothing Then Return String.Empty
                    Return fp.DynamicParameterTypeID
                End Get
                Set(ByVal value As String)
                    ' Stores the type-id string through SetDynamicFilter, tagged DbType.DateTime,
                    ' instead of a concrete date value.
                    SetDynamicFilter(ViewTableName, DBFieldPrefix & "ServiceInvoiceDate", DbType.DateTime, value, "ServiceInvoiceDate")
                End Set
            End Property
            ''' <summary>
            ''' Sets both bounds in one call. Each display text uses ToShortDateString in the
            ''' current culture, with "&gt;=" for fromDate and "&lt;=" for toDate, so both ends are
            ''' shown as inclusive.
            ''' </summary>
            Public Sub SetServiceInvoiceDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
                SetDateRange(ViewTableName, DBFieldPrefix & "ServiceInvoiceDate", fromDate, toDate, "Service Invoice Date" & " >= " & fromDate.ToShortDateString, "Service Invoice Date" & " <= " & toDate.ToShortDateString)
            End Sub
            ''' <summary>
            ''' Lower bound kept on the same column as the upper bound but filed under
            ''' GetFromParameterName("ServiceInvoiceDate"), which lets the two bounds sit side by
            ''' side.
            ''' </summary>
            Public Property FromServiceInvoiceDate() As Date
                Get
                    ' Returns Constants.EmptyDateValue when no lower bound is stored.
                    Return GetFilterValue(Of DateTime)(ViewTableName, DBFieldPrefix & "ServiceInvoiceDate", GetFromParameterName("ServiceInvoiceDate"), Constants.EmptyDateValue)
                End Get
                Set(ByVal Value As Date)
                    ' The operator is fixed to ">=", and the display text carries DBFieldPrefix
                    ' plus the short date.
                    SetFilter(ViewTableName, DBFieldPrefix & "ServiceInvoiceDate", DbType.DateTime, Value, ">=", DBFieldPrefix & "Service Invoice Date" & " >= " & Value.ToShortDateString, GetFromParameterName("ServiceInvoiceDate"))
                End Set
            End Property
            Public Property ToServiceInvoiceDate() As Date
                Get
                    ' Reads the upper bound filed under GetToParameterName, falling back to
                    ' Constants.EmptyDateValue.
                    Return GetFilterValue(Of DateTime)(ViewTableName, DBFieldPrefix & "ServiceInvoiceDate", GetToParameterName("ServiceInvoiceDate"), Constants.EmptyDateValue)
                End Get
                Set(ByVal value As Date)
                    ' The operator is fixed to "<=", so setting From and To separately gives the
                    ' same inclusive span as SetServiceInvoiceDateDateRange.
                    SetFilter(ViewTableName, DBFieldPrefix & "ServiceInvoiceDate", DbType.DateTime, value, "<=", DBFieldPrefix & "Service Invoice Date" & " <= " & value.ToShortDateString, GetToParameterName("ServiceInvoiceDate"))
                End Set
            End Property

            ''' <summary>
            ''' Single-value DeletedDate filter, following the ServiceInvoiceDate pattern with the
            ''' label "Deleted Date".
            ''' </summary>
            Public Sub SetDeletedDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
                SetFilter(ViewTableName, DBFieldPrefix & "DeletedDate", DbType.DateTime, value, arithOperator, "Deleted Date" & arithOperator & " " & description, "DeletedDate")
            End Sub
            Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
                Get
                    ' Returns DateTime.MinValue when no DeletedDate filter is stored.
                    Return GetFilterValue(Of DateTime)(ViewTableName, DBFieldPrefix & "DeletedDate", DateTime.MinValue)
                End Get
                Set(Value As Date)
                    SetFilter(ViewTableName, DBFieldPrefix & "DeletedDate", DbType.DateTime, Value, arithOperator, DBFieldPrefix & "Deleted Date" & " " & arithOperator & " " & Convert.ToString(value), "DeletedDate")
                End Set
            End Property
            ''' <summary>
            ''' True when a dynamic, type-id based filter is held under DeletedDate.
            ''' </summary>
            Public Function HasDynamicDeletedDate() As Boolean
                Return HasDynamicParameter(ViewTableName, "DeletedDate")
            End Function
            ''' <summary>
            ''' Empty string when no dynamic DeletedDate filter exists; the setter stores the type
            ''' id through SetDynamicFilter.
            ''' </summary>
            Public Property DeletedDateDynamicParameterTypeID() As String
                Get
                    Dim fp As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "DeletedDate")
                    If fp Is Nothing Then Return String.Empty
                    Return fp.DynamicParameterTypeID
                End Get
                Set(ByVal value As String)
                    SetDynamicFilter(ViewTableName, DBFieldPrefix & "DeletedDate", DbType.DateTime, value, "DeletedDate")
                End Set
            End Property
            ''' <summary>
            ''' Stores both DeletedDate bounds, with display texts formatted by ToShortDateString.
            ''' </summary>
            Public Sub SetDeletedDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
                SetDateRange(ViewTableName, DBFieldPrefix & "DeletedDate", fromDate, toDate, "Deleted Date" & " >= " & fromDate.ToShortDateString, "Deleted Date" & " <= " & toDate.ToShortDateString)
            End Sub
            ''' <summary>
            ''' Lower DeletedDate bound, filed under its own from-parameter name.
            ''' </summary>
            Public Property FromDeletedDate() As Date
                Get
                    Return GetFilterValue(Of DateTime)(ViewTableName, DBFieldPrefix & "DeletedDate", GetFromParameterName("DeletedDate"), Constants.EmptyDateValue)
                End Get
                Set(ByVal Value As Date)
                    ' Inclusive lower bound using ">=".
                    SetFilter(ViewTableName, DBFieldPrefix & "DeletedDate", DbType.DateTime, Value, ">=", DBFieldPrefix & "Deleted Date" & " >= " & Value.ToShortDateString, GetFromParameterName("DeletedDate"))
                End Set
            End Property
            ''' <summary>
            ''' Upper DeletedDate bound, defaulting to Constants.EmptyDateValue when unset.
            ''' </summary>
            Public Property ToDeletedDate() As Date
                Get
                    Return GetFilterValue(Of DateTime)(ViewTableName, DBFieldPrefix & "DeletedDate", GetToParameterName("DeletedDate"), Constants.EmptyDateValue)
                End Get
                Set(ByVal value As Date)
                    ' Inclusive upper bound using "<=".
                    SetFilter(ViewTableName, DBFieldPrefix & "DeletedDate", DbType.DateTime, value, "<=", DBFieldPrefix & "Deleted Date" & " <= " & value.ToShortDateString, GetToParameterName("DeletedDate"))
                End Set
            End Property

            ''' <summary>
            ''' The column, label and parameter name are all spelled "PONumber", while the method
            ''' and property use PoNumber; the string keys must keep the upper-case spelling to
            ''' match the stored filter.
            ''' </summary>
            Public Sub SetPoNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
                SetFilter(ViewTableName, DBFieldPrefix & "PONumber", DbType.String, value, arithOperator, "PONumber" & arithOperator & " " & description, "PONumber")
            End Sub
            Public Property PoNumber(Optional ByVal arithOperator As String = "=") As String
                Get
                    ' Returns String.Empty when no PONumber filter is stored.
                    Return GetFilterValue(Of String)(ViewTableName, DBFieldPrefix & "PONumber", String.Empty)
                End Get
                Set(Value As String)
                    SetFilter(ViewTableName, DBFieldPrefix & "PONumber", DbType.String, Value, arithOperator, DBFieldPrefix & "PONumber" & " " & arithOperator & " " & Convert.ToString(value), "PONumber")
                End Set
            End Property

            ''' <summary>
            ''' Integer filter on InwardsReceiptId, labelled "Inwards Receipt" and following the
            ''' DebtorId pattern.
            ''' </summary>
            Public Sub SetInwardsReceiptId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
                SetFilter(ViewTableName, DBFieldPrefix & "InwardsReceiptId", DbType.Int32, value, arithOperator, "Inwards Receipt" & arithOperator & " " & description, "InwardsReceiptId")
            End Sub
            Public Property InwardsReceiptId(Optional ByVal arithOperator As String = "=") As Integer
                Get
                    ' Returns 0, from Nothing, when no filter is stored.
                    Return GetFilterValue(Of Integer)(ViewTableName, DBFieldPrefix & "InwardsReceiptId", Nothing)
                End Get
                Set(ByVal Value As Integer)
                    SetFilter(ViewTableName, DBFieldPrefix & "InwardsReceiptId", DbType.Int32, Value, arithOperator, DBFieldPrefix & "Inwards Receipt" & " " & arithOperator & " " & Convert.ToString(value), "InwardsReceiptId")
                End Set
            End Property
            ''' <summary>
            ''' Builds a new InwardsReceipt from mSysArgs for each read, or returns Nothing without
            ''' system arguments.
            ''' </summary>
            Public ReadOnly Property InwardsReceipt_DataSource() As DataTable
                Get
                    If mSysArgs Is Nothing Then Return Nothing
                    Return (New InwardsReceipt(mSysArgs).FetchListForComboControl())
                End Get
            End Property
            ''' <summary>
            ''' List view of the InwardsReceiptId filter, looked up by the bare parameter name.
            ''' </summary>
            Public Property InwardsReceiptIds() As List(Of Object)
                Get
                    Dim fp As FilterParameter = GetFilterParameter(ViewTableName, "InwardsReceiptId")
                    If fp Is Nothing Then Return New List(Of Object)
                    Dim result As New List(Of Object)
                    ' Normalises a stored list or a single id into a new list.
                    If TypeOf (fp.FieldValue) Is IList Then
                        For Each itm In CType(fp.FieldValue, IList)
                            result.Add(itm)
                        Next itm
                    Else
                        result.Add(fp.FieldValue)
                    End If
                    Return result
                End Get
                Set(ByVal Value As List(Of Object))
                    ' Stores the list with "=" and no display text.
                    SetFilter(ViewTableName, DBFieldPrefix & "InwardsReceiptId", DbType.Int32, Value, "=")
                End Set
            End Property
            ''' <summary>
            ''' Multi-value InwardsReceiptId filter; the codes feed only the display text.
            ''' </summary>
            Public Sub SetInwardsReceiptIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))

                Dim display As String = String.Empty
                If codes IsNot Nothing Then
                    display = String.Join(", ", codes)
                    ' Codes {"R1", "R2"} give "Inwards Receipt = (R1, R2)"; no codes leaves the
                    ' display empty.
                    If Len(display) > 0 Then display = "Inwards Receipt = (" & display & ")"
                End If

                SetFilter(ViewTableName, DBFieldPrefix & "InwardsReceiptId", DbType.Int32, values, "=", display, "InwardsReceiptId")

            End Sub

            ''' <summary>
            ''' Integer filter on OrderId, with the label "Order".
            ''' </summary>
            Public Sub SetOrderId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
                SetFilter(ViewTableName, DBFieldPrefix & "OrderId", DbType.Int32, value, arithOperator, "Order" & arithOperator & " " & description, "OrderId")
            End Sub
            Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
                Get
                    ' Nothing becomes 0 here, so 0 signals that no OrderId filter is stored.
                    Return GetFilterValue(Of Integer)(ViewTableName, DBFieldPrefix & "OrderId", Nothing)
                End Get
                Set(ByVal Value As Integer)
                    SetFilter(ViewTableName, DBFieldPrefix & "OrderId", DbType.Int32, Value, arithOperator, DBFieldPrefix & "Order" & " " & arithOperator & " " & Convert.ToString(value), "OrderId")
                End Set
            End Property
            ''' <summary>
            ''' Builds a new Order from mSysArgs for each read and fetches its combo list. It
            ''' returns Nothing while mSysArgs is unset.
            ''' </summary>
            Public ReadOnly Property Order_DataSource() As DataTable
                Get
                    If mSysArgs Is Nothing Then Return Nothing
                    Return (New Order(mSysArgs).FetchListForComboControl())
                End Get
            End Property
        End Class
#End Region

#End Region


    End Class
