' Holds the filter criteria for a service invoice summary report. Each filterable view column gets
' a typed property and usually a Set method, and both store their filter through the inherited
' SetFilter under ViewTableName and a column key. Getters read back through GetFilterValue with a
' fallback (0, String.Empty, Date.MinValue or YesNoAnyState.Any) or, for the list forms, through
' GetFilterParameter. Set methods take a caller-supplied description for the readable filter text,
' while property setters build that text from the value itself. The _DataSource properties build
' combo lists from business objects that need mSysArgs, and return Nothing when it is not set.
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports DorleZa.BusinessObjects.Config
Imports DorleZa.BusinessObjects.Finance
Imports DorleZa.BusinessObjects.Legacy
Imports DorleZa.Interfaces

Partial Public Class ReportDataFactory

    Partial Public Class ServiceInvoiceSummaryReportCriteriaArguments
        Inherits FilterArguments


        ''' <summary>
        ''' Multi-value view of the OrderId filter. The scalar and list forms use the same column
        ''' key, so the stored FieldValue may be a list or a single value, and the getter accepts
        ''' both. For example, a stored list {3, 7} returns {3, 7}, a stored single 5 returns {5},
        ''' and no filter returns an empty list.
        ''' </summary>
        Public Property OrderIds As List(Of Object)
            Get
                Dim parameter As FilterParameter
                parameter = Me.GetFilterParameter(ViewTableName, "OrderId")
                'if no filter parameter then return empty list
                If parameter Is Nothing Then
                    ' An empty list rather than Nothing lets callers loop or check Count without a
                    ' null test.
                    Return New List(Of Object)
                Else
                    'return list of values
                    Dim entries As New List(Of Object)
                    'if field has multiple values
                    If TypeOf parameter.FieldValue Is IList Then
                        'collect all values
                        For Each entry In CType(parameter.FieldValue, IList)
                            ' Entries are copied one by one into a new list, so adding to or
                            ' removing from the returned list does not change the list held by the
                            ' filter parameter.
                            entries.Add(entry)
                        Next
                    Else
                        ' A single value can be stored here when OrderId was filtered through a
                        ' non-list path, so it is wrapped to keep the return type uniform.
                        entries.Add(parameter.FieldValue)
                    End If
                    Return entries
                End If
            End Get
            Set(values As List(Of Object))
                ' Unlike SetOrderIds, this setter passes no description or trailing column
                ' argument, so the filter carries no readable text built here.
                Me.SetFilter(ViewTableName, "OrderId", DbType.Int32, values, "=")
            End Set
        End Property

        ''' <summary>
        ''' Stores the id list together with a readable caption built from the matching codes. For
        ''' codes {"A12", "B7"} the caption is "Order = (A12, B7)". Nothing checks that values and
        ''' codes have the same length or order, so callers must keep them aligned.
        ''' </summary>
        Public Sub SetOrderIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If codes IsNot Nothing Then
                ' String.Join turns each code into text and separates them with ", ". An empty
                ' codes list joins to an empty string.
                description = String.Join(", ", codes)
                ' Skipping the wrapper for an empty join avoids a caption of "Order = ()". The
                ' description then stays empty, the same as for a null codes list.
                If Len(description) > 0 Then
                    description = "Order = (" + description + ")"
                End If
            Else
                description = String.Empty
            End If
            ' The column name is passed twice: once as the filter key and once as the final
            ' argument.
            Me.SetFilter(ViewTableName, "OrderId", DbType.Int32, values, "=", description, "OrderId")
        End Sub

        ''' <summary>
        ''' The caption is label + operator + space + description with no space before the operator.
        ''' For example, operator "&gt;" and description "ABC" give "Supplier&gt; ABC".
        ''' </summary>
        Public Sub SetSupplierId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "SupplierId", DbType.Int32, value, arithOperator, "Supplier" + arithOperator + " " + description, "SupplierId")
        End Sub

        ''' <summary>
        ''' This is a parameterised property. The arithOperator argument only affects the setter's
        ''' stored operator and caption, and the getter ignores it.
        ''' </summary>
        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' A result of 0 is the fallback when no SupplierId filter exists, so an explicit
                ' filter on id 0 cannot be told apart from no filter.
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "SupplierId", 0)
            End Get
            Set(value As Integer)
                ' The caption uses the numeric id rather than a name. Setting 42 with the default
                ' operator gives "Supplier= 42".
                Me.SetFilter(ViewTableName, "SupplierId", DbType.Int32, value, arithOperator, "Supplier" + arithOperator + " " + Convert.ToString(value), "SupplierId")
            End Set
        End Property

        ''' <summary>
        ''' Each read creates a new Supplier object and fetches the list again, so callers binding a
        ''' combo should read this once and keep the result.
        ''' </summary>
        Public ReadOnly Property Supplier_DataSource As DataTable
            Get
                ' No Supplier object can be built without mSysArgs, so Nothing is returned
                ' instead, and binders must handle a null table.
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If
                Dim bof As New Supplier(mSysArgs)
                Return bof.FetchListForComboControl()
            End Get
        End Property

        ''' <summary>
        ''' Works the same way as OrderIds, reading the SupplierId key, which SupplierId and
        ''' SetSupplierId also write to.
        ''' </summary>
        Public Property SupplierIds As List(Of Object)
            Get
                Dim parameter As FilterParameter
                parameter = Me.GetFilterParameter(ViewTableName, "SupplierId")
                'if no filter parameter then return empty list
                If parameter Is Nothing Then
                    Return New List(Of Object)
                Else
                    'return list of values
                    Dim entries As New List(Of Object)
                    'if field has multiple values
                    If TypeOf parameter.FieldValue Is IList Then
                        'collect all values
                        For Each entry In CType(parameter.FieldValue, IList)
                            ' Each stored list entry is copied into the new list.
                            entries.Add(entry)
                        Next
                    Else
                        ' Covers a SupplierId filter stored as a single integer through the scalar
                        ' property or SetSupplierId.
                        entries.Add(parameter.FieldValue)
                    End If
                    Return entries
                End If
            End Get
            Set(values As List(Of Object))
                ' Writes with the "=" operator and no caption text.
                Me.SetFilter(ViewTableName, "SupplierId", DbType.Int32, values, "=")
            End Set
        End Property

        ''' <summary>
        ''' The caption is built from codes as in SetOrderIds. For example, codes {"S01"} give
        ''' "Supplier = (S01)", and a null or empty codes list gives an empty caption.
        ''' </summary>
        Public Sub SetSupplierIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                If Len(description) > 0 Then
                    description = "Supplier = (" + description + ")"
                End If
            Else
                description = String.Empty
            End If
            Me.SetFilter(ViewTableName, "SupplierId", DbType.Int32, values, "=", description, "SupplierId")
        End Sub

        ''' <summary>
        ''' String column filter. The value goes in with DbType.String, and the caption uses the
        ''' supplied description, not the value.
        ''' </summary>
        Public Sub SetSupplierCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "SupplierCode", DbType.String, value, arithOperator, "Supplier Code" + arithOperator + " " + description, "SupplierCode")
        End Sub

        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty is the fallback when no SupplierCode filter is present, which is
                ' the same as filtering on an empty code.
                Return Me.GetFilterValue(Of String)(ViewTableName, "SupplierCode", String.Empty)
            End Get
            Set(value As String)
                ' Convert.ToString of a Nothing string gives an empty string, so the caption for a
                ' null value ends with the operator and a space.
                Me.SetFilter(ViewTableName, "SupplierCode", DbType.String, value, arithOperator, "Supplier Code" + arithOperator + " " + Convert.ToString(value), "SupplierCode")
            End Set
        End Property

        ''' <summary>
        ''' Filters on the supplier description text. The operator is free-form and goes into both
        ''' the filter and the caption unchanged.
        ''' </summary>
        Public Sub SetSupplierDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "SupplierDescription", DbType.String, value, arithOperator, "Supplier Description" + arithOperator + " " + description, "SupplierDescription")
        End Sub

        Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty when no SupplierDescription filter is stored.
                Return Me.GetFilterValue(Of String)(ViewTableName, "SupplierDescription", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "SupplierDescription", DbType.String, value, arithOperator, "Supplier Description" + arithOperator + " " + Convert.ToString(value), "SupplierDescription")
            End Set
        End Property

        ''' <summary>
        ''' Integer filter on the status id. The description is usually the status name, which the
        ''' stored id does not carry.
        ''' </summary>
        Public Sub SetServiceInvoiceStatusId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "ServiceInvoiceStatusId", DbType.Int32, value, arithOperator, "Service Invoice Status" + arithOperator + " " + description, "ServiceInvoiceStatusId")
        End Sub

        Public Property ServiceInvoiceStatusId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' A result of 0 means either no status filter or an explicit filter on 0.
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "ServiceInvoiceStatusId", 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(ViewTableName, "ServiceInvoiceStatusId", DbType.Int32, value, arithOperator, "Service Invoice Status" + arithOperator + " " + Convert.ToString(value), "ServiceInvoiceStatusId")
            End Set
        End Property

        ''' <summary>
        ''' Builds a fresh ServiceInvoiceStatus list on every read. It gives Nothing when mSysArgs
        ''' is missing.
        ''' </summary>
        Public ReadOnly Property ServiceInvoiceStatus_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If
                Dim bof As New ServiceInvoiceStatus(mSysArgs)
                Return bof.FetchListForComboControl()
            End Get
        End Property

        ''' <summary>
        ''' Same list read-back as OrderIds, over ServiceInvoiceStatusId. It gives an empty list
        ''' when no status filter exists.
        ''' </summary>
        Public Property ServiceInvoiceStatusIds As List(Of Object)
            Get
                Dim parameter As FilterParameter
                parameter = Me.GetFilterParameter(ViewTableName, "ServiceInvoiceStatusId")
                'if no filter parameter then return empty list
                If parameter Is Nothing Then
                    Return New List(Of Object)
                Else
                    'return list of values
                    Dim entries As New List(Of Object)
                    'if field has multiple values
                    If TypeOf parameter.FieldValue Is IList Then
                        'collect all values
                        For Each entry In CType(parameter.FieldValue, IList)
                            ' Each stored status id is added in its original order.
                            entries.Add(entry)
                        Next
                    Else
                        ' Covers a status filter stored as one integer by the scalar property or
                        ' SetServiceInvoiceStatusId.
                        entries.Add(parameter.FieldValue)
                    End If
                    Return entries
                End If
            End Get
            Set(values As List(Of Object))
                ' Replaces the status selection with "=" and no caption text.
                Me.SetFilter(ViewTableName, "ServiceInvoiceStatusId", DbType.Int32, values, "=")
            End Set
        End Property

        ''' <summary>
        ''' For codes {"Open", "Paid"}, the caption becomes "Service Invoice Status = (Open, Paid)".
        ''' </summary>
        Public Sub SetServiceInvoiceStatusIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                If Len(description) > 0 Then
                    ' Wraps the joined codes only when the join produced any text.
                    description = "Service Invoice Status = (" + description + ")"
                End If
            Else
                description = String.Empty
            End If
            Me.SetFilter(ViewTableName, "ServiceInvoiceStatusId", DbType.Int32, values, "=", description, "ServiceInvoiceStatusId")
        End Sub

        ''' <summary>
        ''' String filter on the status description column. It shares its caption format with the
        ''' other Set methods.
        ''' </summary>
        Public Sub SetServiceInvoiceStatusDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "ServiceInvoiceStatusDescription", DbType.String, value, arithOperator, "Service Invoice Status Description" + arithOperator + " " + description, "ServiceInvoiceStatusDescription")
        End Sub

        Public Property ServiceInvoiceStatusDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty when unset.
                Return Me.GetFilterValue(Of String)(ViewTableName, "ServiceInvoiceStatusDescription", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "ServiceInvoiceStatusDescription", DbType.String, value, arithOperator, "Service Invoice Status Description" + arithOperator + " " + Convert.ToString(value), "ServiceInvoiceStatusDescription")
            End Set
        End Property

        ''' <summary>
        ''' Integer filter on the template id, with a caller-given description in the caption.
        ''' </summary>
        Public Sub SetServiceInvoiceTemplateId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "ServiceInvoiceTemplateId", DbType.Int32, value, arithOperator, "Service Invoice Template" + arithOperator + " " + description, "ServiceInvoiceTemplateId")
        End Sub

        ''' <summary>
        ''' The getter ignores arithOperator. The setter's caption shows the raw id, for example 9
        ''' gives "Service Invoice Template= 9".
        ''' </summary>
        Public Property ServiceInvoiceTemplateId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' A result of 0 doubles as the "no template filter" value.
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "ServiceInvoiceTemplateId", 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(ViewTableName, "ServiceInvoiceTemplateId", DbType.Int32, value, arithOperator, "Service Invoice Template" + arithOperator + " " + Convert.ToString(value), "ServiceInvoiceTemplateId")
            End Set
        End Property

        ''' <summary>
        ''' List form of the template filter. It shares the ServiceInvoiceTemplateId key with the
        ''' scalar property and accepts either stored shape.
        ''' </summary>
        Public Property ServiceInvoiceTemplateIds As List(Of Object)
            Get
                Dim parameter As FilterParameter
                parameter = Me.GetFilterParameter(ViewTableName, "ServiceInvoiceTemplateId")
                'if no filter parameter then return empty list
                If parameter Is Nothing Then
                    Return New List(Of Object)
                Else
                    'return list of values
                    Dim entries As New List(Of Object)
                    'if field has multiple values
                    If TypeOf parameter.FieldValue Is IList Then
                        'collect all values
                        For Each entry In CType(parameter.FieldValue, IList)
                            ' The stored list is copied entry by entry.
                            entries.Add(entry)
                        Next
                    Else
                        ' A single stored template id is wrapped into a one-item list.
                        entries.Add(parameter.FieldValue)
                    End If
                    Return entries
                End If
            End Get
            Set(values As List(Of Object))
                ' Writes the list with "=" and no caption text.
                Me.SetFilter(ViewTableName, "ServiceInvoiceTemplateId", DbType.Int32, values, "=")
            End Set
        End Property

        ''' <summary>
        ''' The caption comes from template codes, for example {"T1", "T2"} gives "Service Invoice
        ''' Template = (T1, T2)".
        ''' </summary>
        Public Sub SetServiceInvoiceTemplateIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                If Len(description) > 0 Then
                    description = "Service Invoice Template = (" + description + ")"
                End If
            Else
                description = String.Empty
            End If
            Me.SetFilter(ViewTableName, "ServiceInvoiceTemplateId", DbType.Int32, values, "=", description, "ServiceInvoiceTemplateId")
        End Sub

        ''' <summary>
        ''' String filter on the template code column, using the supplied description in the
        ''' caption.
        ''' </summary>
        Public Sub SetServiceInvoiceTemplateCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "ServiceInvoiceTemplateCode", DbType.String, value, arithOperator, "Service Invoice Template Code" + arithOperator + " " + description, "ServiceInvoiceTemplateCode")
        End Sub

        Public Property ServiceInvoiceTemplateCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty is the fallback when no template code filter is set.
                Return Me.GetFilterValue(Of String)(ViewTableName, "ServiceInvoiceTemplateCode", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "ServiceInvoiceTemplateCode", DbType.String, value, arithOperator, "Service Invoice Template Code" + arithOperator + " " + Convert.ToString(value), "ServiceInvoiceTemplateCode")
            End Set
        End Property

        ''' <summary>
        ''' String filter on the template description. The operator can be any text the filter layer
        ''' accepts.
        ''' </summary>
        Public Sub SetServiceInvoiceTemplateDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "ServiceInvoiceTemplateDescription", DbType.String, value, arithOperator, "Service Invoice Template Description" + arithOperator + " " + description, "ServiceInvoiceTemplateDescription")
        End Sub

        Public Property ServiceInvoiceTemplateDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty when no template description filter is set.
                Return Me.GetFilterValue(Of String)(ViewTableName, "ServiceInvoiceTemplateDescription", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "ServiceInvoiceTemplateDescription", DbType.String, value, arithOperator, "Service Invoice Template Description" + arithOperator + " " + Convert.ToString(value), "ServiceInvoiceTemplateDescription")
            End Set
        End Property

        ''' <summary>
        ''' Three-state filter. YesNoAnyState.Any is returned when no Exported filter is stored, so
        ''' reading an unset filter gives Any.
        ''' </summary>
        Public Property Exported(Optional ByVal arithOperator As String = "=") As Torvovia.Core.Data.YesNoAnyState
            Get
                Return Me.GetFilterValue(Of Torvovia.Core.Data.YesNoAnyState)(ViewTableName, "Exported", YesNoAnyState.Any)
            End Get
            Set(value As Torvovia.Core.Data.YesNoAnyState)
                ' Uses SetYesNoAnyStateFilter rather than SetFilter, so no DbType or trailing
                ' column argument is passed, and the caption is built from Convert.ToString of the
                ' state.
                Me.SetYesNoAnyStateFilter(ViewTableName, "Exported", value, arithOperator, "Exported" + arithOperator + " " + Convert.ToString(value))
            End Set
        End Property

        ''' <summary>
        ''' String filter on the report name column, with the caller's description in the caption.
        ''' </summary>
        Public Sub SetReportName(value As String, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "ReportName", DbType.String, value, arithOperator, "Report Name" + arithOperator + " " + description, "ReportName")
        End Sub

        Public Property ReportName(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty when no ReportName filter exists.
                Return Me.GetFilterValue(Of String)(ViewTableName, "ReportName", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "ReportName", DbType.String, value, arithOperator, "Report Name" + arithOperator + " " + Convert.ToString(value), "ReportName")
            End Set
        End Property

        ''' <summary>
        ''' Works the same way as Exported, with YesNoAnyState.Any as the fallback when no
        ''' GstApplicable filter is stored.
        ''' </summary>
        Public Property GstApplicable(Optional ByVal arithOperator As String = "=") As Torvovia.Core.Data.YesNoAnyState
            Get
                Return Me.GetFilterValue(Of Torvovia.Core.Data.YesNoAnyState)(ViewTableName, "GstApplicable", YesNoAnyState.Any)
            End Get
            Set(value As Torvovia.Core.Data.YesNoAnyState)
                ' The caption label "Gst Applicable" differs from the column key "GstApplicable",
                ' so only the key must match the view.
                Me.SetYesNoAnyStateFilter(ViewTableName, "GstApplicable", value, arithOperator, "Gst Applicable" + arithOperator + " " + Convert.ToString(value))
            End Set
        End Property

        ''' <summary>
        ''' Decimal filter. Passing a comparison operator such as "&gt;=" with value 10 filters
        ''' rates of at least 10, and the caption becomes "Cost Rate&gt;= " followed by the
        ''' description.
        ''' </summary>
        Public Sub SetCostRate(value As Decimal, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "CostRate", DbType.Decimal, value, arithOperator, "Cost Rate" + arithOperator + " " + description, "CostRate")
        End Sub

        Public Property CostRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' A result of 0 is both the fallback and a valid rate, so it cannot show whether a
                ' filter exists.
                Return Me.GetFilterValue(Of Decimal)(ViewTableName, "CostRate", 0)
            End Get
            Set(value As Decimal)
                ' Convert.ToString formats the decimal with the current culture, so the caption's
                ' decimal separator can vary between machines.
                Me.SetFilter(ViewTableName, "CostRate", DbType.Decimal, value, arithOperator, "Cost Rate" + arithOperator + " " + Convert.ToString(value), "CostRate")
            End Set
        End Property

        ''' <summary>
        ''' String filter on the currency code column.
        ''' </summary>
        Public Sub SetCurrencyCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "CurrencyCode", DbType.String, value, arithOperator, "Currency Code" + arithOperator + " " + description, "CurrencyCode")
        End Sub

        Public Property CurrencyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty when no currency code filter is set.
                Return Me.GetFilterValue(Of String)(ViewTableName, "CurrencyCode", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "CurrencyCode", DbType.String, value, arithOperator, "Currency Code" + arithOperator + " " + Convert.ToString(value), "CurrencyCode")
            End Set
        End Property

        ''' <summary>
        ''' Decimal filter on the exchange rate, with the description supplied by the caller.
        ''' </summary>
        Public Sub SetExchangeRate(value As Decimal, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "ExchangeRate", DbType.Decimal, value, arithOperator, "Exchange Rate" + arithOperator + " " + description, "ExchangeRate")
        End Sub

        Public Property ExchangeRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' A result of 0 means either no filter or a filter on a zero rate.
                Return Me.GetFilterValue(Of Decimal)(ViewTableName, "ExchangeRate", 0)
            End Get
            Set(value As Decimal)
                ' The caption shows the decimal as formatted by Convert.ToString under the current
                ' culture.
                Me.SetFilter(ViewTableName, "ExchangeRate", DbType.Decimal, value, arithOperator, "Exchange Rate" + arithOperator + " " + Convert.ToString(value), "ExchangeRate")
            End Set
        End Property

        ''' <summary>
        ''' The column key contains spaces and is wrapped in brackets, so this exact bracketed
        ''' string must match between setter and getter. The final argument uses the unbracketed
        ''' name TotalDefaultCurrency.
        ''' </summary>
        Public Sub SetTotalDefaultCurrency(value As Decimal, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "[Total Default Currency]", DbType.Decimal, value, arithOperator, "[ Total  Default  Currency]" + arithOperator + " " + description, "TotalDefaultCurrency")
        End Sub

        Public Property TotalDefaultCurrency(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' The lookup uses the bracketed key "[Total Default Currency]". A key written
                ' without brackets would not find the filter stored by the setter.
                Return Me.GetFilterValue(Of Decimal)(ViewTableName, "[Total Default Currency]", 0)
            End Get
            Set(value As Decimal)
                ' The caption label is a fixed bracketed string followed by the operator and the
                ' formatted value.
                Me.SetFilter(ViewTableName, "[Total Default Currency]", DbType.Decimal, value, arithOperator, "[ Total  Default  Currency]" + arithOperator + " " + Convert.ToString(value), "TotalDefaultCurrency")
            End Set
        End Property

        ''' <summary>
        ''' String filter on the service type code, with the caller's description in the caption.
        ''' </summary>
        Public Sub SetServiceInvoiceServiceTypeCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "ServiceInvoiceServiceTypeCode", DbType.String, value, arithOperator, "Service Invoice Service Type Code" + arithOperator + " " + description, "ServiceInvoiceServiceTypeCode")
        End Sub

        Public Property ServiceInvoiceServiceTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty when no service type code filter is present.
                Return Me.GetFilterValue(Of String)(ViewTableName, "ServiceInvoiceServiceTypeCode", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "ServiceInvoiceServiceTypeCode", DbType.String, value, arithOperator, "Service Invoice Service Type Code" + arithOperator + " " + Convert.ToString(value), "ServiceInvoiceServiceTypeCode")
            End Set
        End Property

        ''' <summary>
        ''' String filter on the service type description column.
        ''' </summary>
        Public Sub SetServiceInvoiceServiceTypeDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "ServiceInvoiceServiceTypeDescription", DbType.String, value, arithOperator, "Service Invoice Service Type Description" + arithOperator + " " + description, "ServiceInvoiceServiceTypeDescription")
        End Sub

        Public Property ServiceInvoiceServiceTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty when unset.
                Return Me.GetFilterValue(Of String)(ViewTableName, "ServiceInvoiceServiceTypeDescription", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "ServiceInvoiceServiceTypeDescription", DbType.String, value, arithOperator, "Service Invoice Service Type Description" + arithOperator + " " + Convert.ToString(value), "ServiceInvoiceServiceTypeDescription")
            End Set
        End Property

        ''' <summary>
        ''' String filter on the supplier module column. Any operator is passed through unchanged.
        ''' </summary>
        Public Sub SetSupplierModule(value As String, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "SupplierModule", DbType.String, value, arithOperator, "Supplier Module" + arithOperator + " " + description, "SupplierModule")
        End Sub

        Public Property SupplierModule(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty when no SupplierModule filter exists.
                Return Me.GetFilterValue(Of String)(ViewTableName, "SupplierModule", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "SupplierModule", DbType.String, value, arithOperator, "Supplier Module" + arithOperator + " " + Convert.ToString(value), "SupplierModule")
            End Set
        End Property

        ''' <summary>
        ''' The column key is spelled "CustomerID" with a capital D, and every customer member here
        ''' uses that same spelling.
        ''' </summary>
        Public Sub SetCustomerId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "CustomerID", DbType.Int32, value, arithOperator, "Customer" + arithOperator + " " + description, "CustomerID")
        End Sub

        ''' <summary>
        ''' The getter ignores arithOperator. The setter's caption shows the id, for example 15
        ''' gives "Customer= 15".
        ''' </summary>
        Public Property CustomerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' A result of 0 stands for no customer filter as well as an explicit id of 0.
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "CustomerID", 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(ViewTableName, "CustomerID", DbType.Int32, value, arithOperator, "Customer" + arithOperator + " " + Convert.ToString(value), "CustomerID")
            End Set
        End Property

        ''' <summary>
        ''' Builds a new Customer list on each read. It gives Nothing when mSysArgs is not set.
        ''' </summary>
        Public ReadOnly Property Customer_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If
                Dim bof As New Customer(mSysArgs)
                Return bof.FetchListForComboControl()
            End Get
        End Property

        ''' <summary>
        ''' List form of the customer filter over the "CustomerID" key. It returns an empty list
        ''' when nothing is stored.
        ''' </summary>
        Public Property CustomerIds As List(Of Object)
            Get
                Dim parameter As FilterParameter
                parameter = Me.GetFilterParameter(ViewTableName, "CustomerID")
                'if no filter parameter then return empty list
                If parameter Is Nothing Then
                    Return New List(Of Object)
                Else
                    'return list of values
                    Dim entries As New List(Of Object)
                    'if field has multiple values
                    If TypeOf parameter.FieldValue Is IList Then
                        'collect all values
                        For Each entry In CType(parameter.FieldValue, IList)
                            ' Each stored customer id is copied into the returned list.
                            entries.Add(entry)
                        Next
                    Else
                        ' A single customer id stored by the scalar forms is returned as a
                        ' one-item list.
                        entries.Add(parameter.FieldValue)
                    End If
                    Return entries
                End If
            End Get
            Set(values As List(Of Object))
                ' Replaces the customer selection with "=" and no caption text.
                Me.SetFilter(ViewTableName, "CustomerID", DbType.Int32, values, "=")
            End Set
        End Property

        ''' <summary>
        ''' For codes {"C100"}, the caption is "Customer = (C100)". A null or empty codes list
        ''' leaves the caption empty.
        ''' </summary>
        Public Sub SetCustomerIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                If Len(description) > 0 Then
                    description = "Customer = (" + description + ")"
                End If
            Else
                description = String.Empty
            End If
            Me.SetFilter(ViewTableName, "CustomerID", DbType.Int32, values, "=", description, "CustomerID")
        End Sub

        ''' <summary>
        ''' String filter on the customer code column.
        ''' </summary>
        Public Sub SetCustomerCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "CustomerCode", DbType.String, value, arithOperator, "Customer Code" + arithOperator + " " + description, "CustomerCode")
        End Sub

        Public Property CustomerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty when no customer code filter is set.
                Return Me.GetFilterValue(Of String)(ViewTableName, "CustomerCode", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "CustomerCode", DbType.String, value, arithOperator, "Customer Code" + arithOperator + " " + Convert.ToString(value), "CustomerCode")
            End Set
        End Property

        ''' <summary>
        ''' String filter on the customer description, using the given description in the caption.
        ''' </summary>
        Public Sub SetCustomerDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "CustomerDescription", DbType.String, value, arithOperator, "Customer Description" + arithOperator + " " + description, "CustomerDescription")
        End Sub

        Public Property CustomerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty when unset.
                Return Me.GetFilterValue(Of String)(ViewTableName, "CustomerDescription", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "CustomerDescription", DbType.String, value, arithOperator, "Customer Description" + arithOperator + " " + Convert.ToString(value), "CustomerDescription")
            End Set
        End Property

        ''' <summary>
        ''' Date filter sent as DbType.DateTime. An operator such as "&lt;" with a date filters
        ''' arrivals before that moment, including its time part.
        ''' </summary>
        Public Sub SetEstimatedArrivalDate(value As Date, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "EstimatedArrivalDate", DbType.DateTime, value, arithOperator, "Estimated Arrival Date" + arithOperator + " " + description, "EstimatedArrivalDate")
        End Sub

        Public Property EstimatedArrivalDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Date.MinValue is the fallback, so callers test against it to see whether an
                ' arrival date filter is set.
                Return Me.GetFilterValue(Of Date)(ViewTableName, "EstimatedArrivalDate", Date.MinValue)
            End Get
            Set(value As Date)
                ' Convert.ToString formats the date under the current culture, so the caption's
                ' date format depends on the machine running it.
                Me.SetFilter(ViewTableName, "EstimatedArrivalDate", DbType.DateTime, value, arithOperator, "Estimated Arrival Date" + arithOperator + " " + Convert.ToString(value), "EstimatedArrivalDate")
            End Set
        End Property

    End Class

End Class
