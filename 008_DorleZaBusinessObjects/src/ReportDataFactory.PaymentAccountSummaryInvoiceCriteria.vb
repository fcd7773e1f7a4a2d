' Exposes the filter criteria for a payment account summary report as typed members of a nested
' arguments class. Each member reads or writes one entry of the filter store inherited from
' FilterArguments, keyed by ViewTableName and a column name. Scalar columns get a Set method that
' takes a caller-written description, plus a property whose setter builds the description from the
' value. Id columns add list forms, where a Set...Ids method turns a list of codes into the
' description text. Date columns add dynamic-parameter accessors, a range setter and from/to
' properties held under derived parameter names.
Imports System.ComponentModel.DataAnnotations
Imports System.ServiceModel
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Imports DorleZa.DapperObjects

Partial Public Class ReportDataFactory
    Implements IReportDataFactory



#Region "PaymentAccountSummaryCriteriaArguments"

    Partial Public Class PaymentAccountSummaryCriteriaArguments
        Inherits FilterArguments

#Region "Fields"

        'PaidToDate
        Public Sub SetPaidToDate(value As Decimal,
                                 description As String,
                                 Optional arithOperator As String = "=")

            ' The label is the caption joined directly to the operator, then a space and the
            ' caller's description: PaidToDate 100 with ">=" and description "100.00" gives "Paid
            ' To Date>= 100.00". The final argument names the parameter, which here matches the
            ' column.
            SetFilter(ViewTableName, "PaidToDate", DbType.Decimal,
                      value, arithOperator, "Paid To Date" & arithOperator & " " & description, "PaidToDate")

        End Sub

        Public Property PaidToDate(Optional arithOperator As String = "=") As Decimal
            Get
                ' arithOperator plays no part in reading, so PaidToDate(">=") and PaidToDate()
                ' return the same stored value. Decimal.Zero is the default handed to
                ' GetFilterValue.
                Return GetFilterValue(Of Decimal)(ViewTableName,
                                                  "PaidToDate", Decimal.Zero)
            End Get
            Set(value As Decimal)
                ' The label is built from the value itself, with a space on both sides of the
                ' operator. PaidToDate("<") = 50.5 gives "Paid To Date < 50.5", with the number
                ' formatted by Convert.ToString under the current culture.
                SetFilter(ViewTableName, "PaidToDate", DbType.Decimal,
                          value, arithOperator, "Paid To Date " & arithOperator & " " & Convert.ToString(value), "PaidToDate")
            End Set
        End Property

        'PaymentDue
        Public Sub SetPaymentDue(value As Decimal,
                                 description As String,
                                 Optional arithOperator As String = "=")

            ' Same labelling rule as SetPaidToDate: caption, operator, a space and the caller's
            ' description, with the parameter named after the column.
            SetFilter(ViewTableName, "PaymentDue", DbType.Decimal,
                      value, arithOperator, "Payment Due" & arithOperator & " " & description, "PaymentDue")

        End Sub

        Public Property PaymentDue(Optional arithOperator As String = "=") As Decimal
            Get
                ' As with PaidToDate, the operator argument is ignored on read and zero is the
                ' default.
                Return GetFilterValue(Of Decimal)(ViewTableName,
                                                  "PaymentDue", Decimal.Zero)
            End Get
            Set(value As Decimal)
                SetFilter(ViewTableName, "PaymentDue", DbType.Decimal,
                          value, arithOperator, "Payment Due " & arithOperator & " " & Convert.ToString(value), "PaymentDue")
            End Set
        End Property

        'FreightChargeTypeId
        Public Sub SetFreightChargeTypeId(value As Integer,
                                          description As String,
                                          Optional arithOperator As String = "=")

            ' Integer id filter bound as DbType.Int32. The label carries the caller's description
            ' text instead of the numeric id.
            SetFilter(ViewTableName, "FreightChargeTypeId", DbType.Int32,
                      value, arithOperator, "Freight Charge Type" & arithOperator & " " & description, "FreightChargeTypeId")

        End Sub

        Public Property FreightChargeTypeId(Optional arithOperator As String = "=") As Integer
            Get
                ' Zero is the default on read. This reads the same column key that
                ' FreightChargeTypeIds inspects.
                Return GetFilterValue(Of Integer)(ViewTableName,
                                                  "FreightChargeTypeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "FreightChargeTypeId", DbType.Int32,
                          value, arithOperator, "Freight Charge Type " & arithOperator & " " & Convert.ToString(value), "FreightChargeTypeId")
            End Set
        End Property

        ''' <summary>
        ''' List view of the FreightChargeTypeId filter. Each read builds a new list, so editing the
        ''' returned list does not change the stored filter until it is assigned back.
        ''' </summary>
        Public Property FreightChargeTypeIds() As List(Of Object)
            Get

                ' Looks up the raw parameter under the same column key that the scalar
                ' FreightChargeTypeId members and SetFreightChargeTypeIds write to.
                Dim filterParameter As FilterParameter = GetFilterParameter(ViewTableName, "FreightChargeTypeId")

                If filterParameter Is Nothing Then
                    ' When there is no filter for this column, the result is an empty list rather
                    ' than Nothing, so callers can iterate or check Count directly.
                    Return New List(Of Object)()
                Else
                    Dim results = New List(Of Object)()

                    ' The stored value may be a list, as the list members pass one, or a single
                    ' value, as the scalar members pass. Both shapes are normalised to a list, so
                    ' a scalar 7 reads back as {7}.
                    If TypeOf filterParameter.FieldValue Is IList Then

                        ' The type test above already matched IList, so TryCast cannot return
                        ' Nothing here. Elements are copied one by one into the new list.
                        For Each value In TryCast(filterParameter.FieldValue, IList)
                            results.Add(value)
                        Next

                    Else
                        results.Add(filterParameter.FieldValue)
                    End If

                    Return results
                End If

            End Get
            Set(value As List(Of Object))
                ' Assigns the list with "=" through the shorter SetFilter overload, passing no
                ' description or parameter name. Use SetFreightChargeTypeIds when the filter
                ' should carry a label.
                SetFilter(ViewTableName, "FreightChargeTypeId", DbType.Int32,
                          value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Pairs the id values with codes that are used only for the label: codes {"A", "B"} give
        ''' "Freight Charge Type = (A, B)". Nothing here checks that values and codes match in count
        ''' or order.
        ''' </summary>
        Public Sub SetFreightChargeTypeIds(values As List(Of Object), codes As List(Of Object))

            Dim desc As String

            If codes IsNot Nothing Then

                ' String.Join over an empty codes list yields an empty string.
                desc = String.Join(", ", codes)

                ' An empty joined string fails this length test, so the description stays empty
                ' instead of becoming "Freight Charge Type = ()".
                If Len(desc) > 0 Then
                    desc = "Freight Charge Type = (" & desc & ")"
                End If
            Else
                ' With codes Nothing the description is empty too, but the values are still
                ' applied below.
                desc = String.Empty
            End If

            ' The list is always compared with "=", and the parameter is named after the column,
            ' as the scalar setters do.
            SetFilter(ViewTableName, "FreightChargeTypeId", DbType.Int32,
                      values, "=", desc, "FreightChargeTypeId")

        End Sub

        'PaymentInvoiceId
        Public Sub SetPaymentInvoiceId(value As Integer,
                                       description As String,
                                       Optional arithOperator As String = "=")

            ' Same pattern as the FreightChargeTypeId members, keyed on PaymentInvoiceId. The
            ' label reads "Payment Invoice" followed directly by the operator.
            SetFilter(ViewTableName, "PaymentInvoiceId", DbType.Int32,
                      value, arithOperator, "Payment Invoice" & arithOperator & " " & description, "PaymentInvoiceId")

        End Sub

        Public Property PaymentInvoiceId(Optional arithOperator As String = "=") As Integer
            Get
                ' Zero is the default, and the operator argument is ignored on read.
                Return GetFilterValue(Of Integer)(ViewTableName,
                                                  "PaymentInvoiceId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "PaymentInvoiceId", DbType.Int32,
                          value, arithOperator, "Payment Invoice " & arithOperator & " " & Convert.ToString(value), "PaymentInvoiceId")
            End Set
        End Property

        ''' <summary>
        ''' Same normalisation as FreightChargeTypeIds. A missing filter gives an empty list, a
        ''' stored list is copied element by element, and a single value becomes a one-item list.
        ''' </summary>
        Public Property PaymentInvoiceIds() As List(Of Object)
            Get

                Dim filterParameter As FilterParameter = GetFilterParameter(ViewTableName, "PaymentInvoiceId")

                If filterParameter Is Nothing Then
                    Return New List(Of Object)()
                Else
                    Dim results = New List(Of Object)()

                    If TypeOf filterParameter.FieldValue Is IList Then

                        For Each value In TryCast(filterParameter.FieldValue, IList)
                            results.Add(value)
                        Next

                    Else
                        results.Add(filterParameter.FieldValue)
                    End If

                    Return results
                End If

            End Get
            Set(value As List(Of Object))
                ' Shorter overload: the list is applied with "=" and no description.
                SetFilter(ViewTableName, "PaymentInvoiceId", DbType.Int32,
                          value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes feed only the label, so {"P1"} becomes "Payment Invoice = (P1)". An empty or
        ''' Nothing codes list leaves the label empty while the values still filter.
        ''' </summary>
        Public Sub SetPaymentInvoiceIds(values As List(Of Object), codes As List(Of Object))

            Dim desc As String

            If codes IsNot Nothing Then

                desc = String.Join(", ", codes)

                If Len(desc) > 0 Then
                    desc = "Payment Invoice = (" & desc & ")"
                End If
            Else
                desc = String.Empty
            End If

            SetFilter(ViewTableName, "PaymentInvoiceId", DbType.Int32,
                      values, "=", desc, "PaymentInvoiceId")

        End Sub

        'SupplierModuleId
        Public Sub SetSupplierModuleId(value As Integer,
                                       description As String,
                                       Optional arithOperator As String = "=")

            ' Supplier module id filter. It follows the integer id pattern, with the caption
            ' "Supplier Module".
            SetFilter(ViewTableName, "SupplierModuleId", DbType.Int32,
                      value, arithOperator, "Supplier Module" & arithOperator & " " & description, "SupplierModuleId")

        End Sub

        Public Property SupplierModuleId(Optional arithOperator As String = "=") As Integer
            Get
                ' Zero is the default, and the operator argument is not used when reading.
                Return GetFilterValue(Of Integer)(ViewTableName,
                                                  "SupplierModuleId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "SupplierModuleId", DbType.Int32,
                          value, arithOperator, "Supplier Module " & arithOperator & " " & Convert.ToString(value), "SupplierModuleId")
            End Set
        End Property

        ''' <summary>
        ''' Supplies rows for a supplier module combo box.
        ''' </summary>
        Public ReadOnly Property SupplierModule_DataSource() As System.Data.DataTable
            Get
                ' Without system arguments no SupplierModule can be built, so Nothing is returned
                ' and a bound control receives no data.
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If
                ' A new SupplierModule is created on every read, so each access runs
                ' FetchListForComboControl again rather than reusing an earlier table.
                Dim supplierModuleBO = New SupplierModule(mSysArgs)
                Return supplierModuleBO.FetchListForComboControl()
            End Get
        End Property

        Public Property SupplierModuleIds() As List(Of Object)
            Get

                ' Same list normalisation as the other Ids properties, reading the
                ' SupplierModuleId parameter that the scalar and list setters share.
                Dim filterParameter As FilterParameter = GetFilterParameter(ViewTableName, "SupplierModuleId")

                If filterParameter Is Nothing Then
                    Return New List(Of Object)()
                Else
                    Dim results = New List(Of Object)()

                    If TypeOf filterParameter.FieldValue Is IList Then

                        For Each value In TryCast(filterParameter.FieldValue, IList)
                            results.Add(value)
                        Next

                    Else
                        results.Add(filterParameter.FieldValue)
                    End If

                    Return results
                End If

            End Get
            Set(value As List(Of Object))
                ' Applies the list with "=" through the shorter SetFilter overload, without a
                ' label.
                SetFilter(ViewTableName, "SupplierModuleId", DbType.Int32,
                          value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Builds "Supplier Module = (…)" from the joined codes, or an empty label when codes is
        ''' Nothing or empty, then stores the values with "=".
        ''' </summary>
        Public Sub SetSupplierModuleIds(values As List(Of Object), codes As List(Of Object))

            Dim desc As String

            If codes IsNot Nothing Then

                desc = String.Join(", ", codes)

                If Len(desc) > 0 Then
                    desc = "Supplier Module = (" & desc & ")"
                End If
            Else
                desc = String.Empty
            End If

            SetFilter(ViewTableName, "SupplierModuleId", DbType.Int32,
                      values, "=", desc, "SupplierModuleId")

        End Sub

        'SupplierModuleCode
        Public Sub SetSupplierModuleCode(value As String,
                                         description As String,
                                         Optional arithOperator As String = "=")

            ' String column bound as DbType.AnsiString. The operator and value are passed through
            ' exactly as the caller gives them.
            SetFilter(ViewTableName, "SupplierModuleCode", DbType.AnsiString,
                      value, arithOperator, "Supplier Module Code" & arithOperator & " " & description, "SupplierModuleCode")

        End Sub

        Public Property SupplierModuleCode(Optional arithOperator As String = "=") As String
            Get
                ' String.Empty is the default, so an absent filter reads the same as a filter set
                ' to an empty string.
                Return GetFilterValue(Of String)(ViewTableName,
                                                 "SupplierModuleCode", String.Empty)
            End Get
            Set(value As String)
                ' A Nothing value concatenates as empty text, which gives the label "Supplier
                ' Module Code = ".
                SetFilter(ViewTableName, "SupplierModuleCode", DbType.AnsiString,
                          value, arithOperator, "Supplier Module Code " & arithOperator & " " & Convert.ToString(value), "SupplierModuleCode")
            End Set
        End Property

        'SupplierModuleDescription
        Public Sub SetSupplierModuleDescription(value As String,
                                                description As String,
                                                Optional arithOperator As String = "=")

            ' Same string pattern as SupplierModuleCode, with the caption "Supplier Module
            ' Description".
            SetFilter(ViewTableName, "SupplierModuleDescription", DbType.AnsiString,
                      value, arithOperator, "Supplier Module Description" & arithOperator & " " & description, "SupplierModuleDescription")

        End Sub

        Public Property SupplierModuleDescription(Optional arithOperator As String = "=") As String
            Get
                ' Returns String.Empty as the default, and the operator argument is ignored on
                ' read.
                Return GetFilterValue(Of String)(ViewTableName,
                                                 "SupplierModuleDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "SupplierModuleDescription", DbType.AnsiString,
                          value, arithOperator, "Supplier Module Description " & arithOperator & " " & Convert.ToString(value), "SupplierModuleDescription")
            End Set
        End Property

        'InvoiceDate
        Public Sub SetInvoiceDate(value As Date, description As String,
                                  Optional arithOperator As String = "=")
            ' Single-comparison date filter. The label embeds the caller's description rather than
            ' a formatted date.
            SetFilter(ViewTableName, "InvoiceDate", DbType.DateTime,
                      value, arithOperator, "Invoice Date" & arithOperator & " " & description, "InvoiceDate")
        End Sub

        Public Property InvoiceDate(Optional arithOperator As String = "=") As Date
            Get
                ' Date.MinValue is the default here, whereas the from/to range properties below
                ' use Constants.EmptyDateValue.
                Return GetFilterValue(Of Date)(ViewTableName, "InvoiceDate", Date.MinValue)
            End Get
            Set(value As Date)
                ' Convert.ToString on a Date uses the culture's general format, which includes the
                ' time. The range setters below use ToShortDateString, which shows only the date.
                SetFilter(ViewTableName, "InvoiceDate", DbType.DateTime,
                          value, arithOperator,
                            "Invoice Date " & arithOperator & " " & Convert.ToString(value), "InvoiceDate")
            End Set
        End Property

        ''' <summary>
        ''' True when InvoiceDate holds a dynamic parameter, the kind written through
        ''' InvoiceDateDynamicParameterTypeID rather than a fixed date value.
        ''' </summary>
        Public Function HasDynamicInvoiceDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "InvoiceDate")
        End Function

        Public Property InvoiceDateDynamicParameterTypeID() As String
            Get

                ' Fetches the dynamic entry for InvoiceDate. Its DynamicParameterTypeID is what
                ' this property exposes.
                Dim dynamicFilterParameter As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "InvoiceDate")

                If dynamicFilterParameter Is Nothing Then
                    ' When no dynamic parameter exists, an empty string is returned, so callers
                    ' test for emptiness rather than Nothing.
                    Return String.Empty
                Else
                    Return dynamicFilterParameter.DynamicParameterTypeID
                End If

            End Get
            Set(value As String)
                ' Stores the type id as a dynamic InvoiceDate filter of DateTime type. As
                ' elsewhere, the column name is passed as the final argument.
                SetDynamicFilter(ViewTableName, "InvoiceDate", DbType.DateTime, value, "InvoiceDate")
            End Set
        End Property

        ''' <summary>
        ''' Writes both bounds in one call. Each label uses ToShortDateString, so a value with a
        ''' time part still shows only the date.
        ''' </summary>
        Public Sub SetInvoiceDateDateRange(fromDate As Date, toDate As Date)

            SetDateRange(ViewTableName, "InvoiceDate", fromDate, toDate,
                         "Invoice Date >= " & fromDate.ToShortDateString(), "Invoice Date <= " & toDate.ToShortDateString())

        End Sub

        Public Property FromInvoiceDate() As Date
            Get
                ' Reads the lower bound from the parameter name that GetFromParameterName derives
                ' from the column, not the plain "InvoiceDate" name used by the single-date
                ' members.
                Return GetFilterValue(Of Date)(ViewTableName, "InvoiceDate", GetFromParameterName("InvoiceDate"), Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                ' Sets only the lower bound, with ">=", under the derived from-name. The upper
                ' bound goes through ToInvoiceDate or SetInvoiceDateDateRange.
                SetFilter(ViewTableName, "InvoiceDate", DbType.DateTime, value, ">=", "Invoice Date >= " & value.ToShortDateString(), GetFromParameterName("InvoiceDate"))
            End Set
        End Property

        Public Property ToInvoiceDate() As Date
            Get
                ' Upper-bound counterpart, keyed by GetToParameterName. Constants.EmptyDateValue
                ' is the default.
                Return GetFilterValue(Of Date)(ViewTableName, "InvoiceDate", GetToParameterName("InvoiceDate"), Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                ' Compares with "<=" and labels the bound with the short date only.
                SetFilter(ViewTableName, "InvoiceDate", DbType.DateTime, value, "<=", "Invoice Date <= " & value.ToShortDateString(), GetToParameterName("InvoiceDate"))
            End Set
        End Property

        Public Sub SetType(value As String,
                           description As String,
                           Optional arithOperator As String = "=")

            ' Filter on the column literally named Type. It follows the same string pattern as
            ' SupplierModuleCode, bound as AnsiString.
            SetFilter(ViewTableName, "Type", DbType.AnsiString,
                      value, arithOperator, "Type" & arithOperator & " " & description, "Type")

        End Sub

        Public Property Type(Optional arithOperator As String = "=") As String
            Get
                ' An unset Type reads as String.Empty, whatever operator is passed.
                Return GetFilterValue(Of String)(ViewTableName,
                                                 "Type", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "Type", DbType.AnsiString,
                          value, arithOperator, "Type " & arithOperator & " " & Convert.ToString(value), "Type")
            End Set
        End Property

        'PickTypeCode
        Public Sub SetPickTypeCode(value As String,
                                   description As String,
                                   Optional arithOperator As String = "=")

            ' Pick type code string filter. The label joins "Pick Type Code" directly to the
            ' operator, then the description.
            SetFilter(ViewTableName, "PickTypeCode", DbType.AnsiString,
                      value, arithOperator, "Pick Type Code" & arithOperator & " " & description, "PickTypeCode")

        End Sub

        Public Property PickTypeCode(Optional arithOperator As String = "=") As String
            Get
                ' String.Empty is the default, and the operator argument is unused on read.
                Return GetFilterValue(Of String)(ViewTableName,
                                                 "PickTypeCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PickTypeCode", DbType.AnsiString,
                          value, arithOperator, "Pick Type Code " & arithOperator & " " & Convert.ToString(value), "PickTypeCode")
            End Set
        End Property

        'PickTypeDescription
        Public Sub SetPickTypeDescription(value As String,
                                          description As String,
                                          Optional arithOperator As String = "=")

            ' Same string pattern, for the PickTypeDescription column.
            SetFilter(ViewTableName, "PickTypeDescription", DbType.AnsiString,
                      value, arithOperator, "Pick Type Description" & arithOperator & " " & description, "PickTypeDescription")

        End Sub

        Public Property PickTypeDescription(Optional arithOperator As String = "=") As String
            Get
                ' Returns String.Empty when unset, and ignores the operator argument.
                Return GetFilterValue(Of String)(ViewTableName,
                                                 "PickTypeDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PickTypeDescription", DbType.AnsiString,
                          value, arithOperator, "Pick Type Description " & arithOperator & " " & Convert.ToString(value), "PickTypeDescription")
            End Set
        End Property

        'Advanced
        Public Sub SetAdvanced(value As Decimal,
                               description As String,
                               Optional arithOperator As String = "=")

            ' Decimal filter on the Advanced column, labelled like PaidToDate.
            SetFilter(ViewTableName, "Advanced", DbType.Decimal,
                      value, arithOperator, "Advanced" & arithOperator & " " & description, "Advanced")

        End Sub

        Public Property Advanced(Optional arithOperator As String = "=") As Decimal
            Get
                ' Decimal.Zero is the default, so an unset filter and a filter of zero read the
                ' same.
                Return GetFilterValue(Of Decimal)(ViewTableName,
                                                  "Advanced", Decimal.Zero)
            End Get
            Set(value As Decimal)
                SetFilter(ViewTableName, "Advanced", DbType.Decimal,
                          value, arithOperator, "Advanced " & arithOperator & " " & Convert.ToString(value), "Advanced")
            End Set
        End Property

        'ProductId
        Public Sub SetProductId(value As Integer,
                                description As String,
                                Optional arithOperator As String = "=")

            ' Product id filter, following the integer id pattern with the caption "Product".
            SetFilter(ViewTableName, "ProductId", DbType.Int32,
                      value, arithOperator, "Product" & arithOperator & " " & description, "ProductId")

        End Sub

        Public Property ProductId(Optional arithOperator As String = "=") As Integer
            Get
                ' Zero is the default on read, and the operator argument is not consulted.
                Return GetFilterValue(Of Integer)(ViewTableName,
                                                  "ProductId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "ProductId", DbType.Int32,
                          value, arithOperator, "Product " & arithOperator & " " & Convert.ToString(value), "ProductId")
            End Set
        End Property

        Public Property ProductIds() As List(Of Object)
            Get

                ' Reads the ProductId parameter shared with the scalar members. Whether it holds
                ' one id or many, it is returned as a fresh list.
                Dim filterParameter As FilterParameter = GetFilterParameter(ViewTableName, "ProductId")

                If filterParameter Is Nothing Then
                    Return New List(Of Object)()
                Else
                    Dim results = New List(Of Object)()

                    If TypeOf filterParameter.FieldValue Is IList Then

                        For Each value In TryCast(filterParameter.FieldValue, IList)
                            results.Add(value)
                        Next

                    Else
                        results.Add(filterParameter.FieldValue)
                    End If

                    Return results
                End If

            End Get
            Set(value As List(Of Object))
                ' Applies the list with "=" and no label.
                SetFilter(ViewTableName, "ProductId", DbType.Int32,
                          value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes become the label "Product = (…)" only when their joined text is non-empty.
        ''' </summary>
        Public Sub SetProductIds(values As List(Of Object), codes As List(Of Object))

            Dim desc As String

            If codes IsNot Nothing Then

                desc = String.Join(", ", codes)

                If Len(desc) > 0 Then
                    desc = "Product = (" & desc & ")"
                End If
            Else
                desc = String.Empty
            End If

            SetFilter(ViewTableName, "ProductId", DbType.Int32,
                      values, "=", desc, "ProductId")

        End Sub

        'PricePerTce
        Public Sub SetPricePerTce(value As Decimal,
                                  description As String,
                                  Optional arithOperator As String = "=")

            ' Decimal price filter, labelled "Price Per Tce" joined directly to the operator.
            SetFilter(ViewTableName, "PricePerTce", DbType.Decimal,
                      value, arithOperator, "Price Per Tce" & arithOperator & " " & description, "PricePerTce")

        End Sub

        Public Property PricePerTce(Optional arithOperator As String = "=") As Decimal
            Get
                ' Decimal.Zero is the default, and the operator argument is ignored on read.
                Return GetFilterValue(Of Decimal)(ViewTableName,
                                                  "PricePerTce", Decimal.Zero)
            End Get
            Set(value As Decimal)
                SetFilter(ViewTableName, "PricePerTce", DbType.Decimal,
                          value, arithOperator, "Price Per Tce " & arithOperator & " " & Convert.ToString(value), "PricePerTce")
            End Set
        End Property

        'DespatchId
        Public Sub SetDespatchId(value As Integer,
                                 description As String,
                                 Optional arithOperator As String = "=")

            ' Despatch id filter, following the integer id pattern with the caption "Despatch".
            SetFilter(ViewTableName, "DespatchId", DbType.Int32,
                      value, arithOperator, "Despatch" & arithOperator & " " & description, "DespatchId")

        End Sub

        Public Property DespatchId(Optional arithOperator As String = "=") As Integer
            Get
                ' Zero is the default when no DespatchId filter is set.
                Return GetFilterValue(Of Integer)(ViewTableName,
                                                  "DespatchId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "DespatchId", DbType.Int32,
                          value, arithOperator, "Despatch " & arithOperator & " " & Convert.ToString(value), "DespatchId")
            End Set
        End Property

        Public Property DespatchIds() As List(Of Object)
            Get

                ' Same list normalisation as the other Ids properties, reading the DespatchId
                ' parameter.
                Dim filterParameter As FilterParameter = GetFilterParameter(ViewTableName, "DespatchId")

                If filterParameter Is Nothing Then
                    Return New List(Of Object)()
                Else
                    Dim results = New List(Of Object)()

                    If TypeOf filterParameter.FieldValue Is IList Then

                        For Each value In TryCast(filterParameter.FieldValue, IList)
                            results.Add(value)
                        Next

                    Else
                        results.Add(filterParameter.FieldValue)
                    End If

                    Return results
                End If

            End Get
            Set(value As List(Of Object))
                ' Applies the list with "=" through the shorter overload, without a label.
                SetFilter(ViewTableName, "DespatchId", DbType.Int32,
                          value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Joins the codes into "Despatch = (…)", or leaves the label empty when codes is Nothing
        ''' or empty, then stores the values with "=".
        ''' </summary>
        Public Sub SetDespatchIds(values As List(Of Object), codes As List(Of Object))

            Dim desc As String

            If codes IsNot Nothing Then

                desc = String.Join(", ", codes)

                If Len(desc) > 0 Then
                    desc = "Despatch = (" & desc & ")"
                End If
            Else
                desc = String.Empty
            End If

            SetFilter(ViewTableName, "DespatchId", DbType.Int32,
                      values, "=", desc, "DespatchId")

        End Sub

        'PackedDate
        Public Sub SetPackedDate(value As Date, description As String,
                                 Optional arithOperator As String = "=")
            ' Packed date filter, following the InvoiceDate pattern with a caller-written
            ' description.
            SetFilter(ViewTableName, "PackedDate", DbType.DateTime,
                      value, arithOperator, "Packed Date" & arithOperator & " " & description, "PackedDate")
        End Sub

        Public Property PackedDate(Optional arithOperator As String = "=") As Date
            Get
                ' Date.MinValue is the default for the single-value form.
                Return GetFilterValue(Of Date)(ViewTableName, "PackedDate", Date.MinValue)
            End Get
            Set(value As Date)
                ' The label carries the full date and time, formatted by Convert.ToString.
                SetFilter(ViewTableName, "PackedDate", DbType.DateTime,
                          value, arithOperator,
                            "Packed Date " & arithOperator & " " & Convert.ToString(value), "PackedDate")
            End Set
        End Property

        ''' <summary>
        ''' Reports whether PackedDate holds a dynamic parameter instead of a fixed date.
        ''' </summary>
        Public Function HasDynamicPackedDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "PackedDate")
        End Function

        Public Property PackedDateDynamicParameterTypeID() As String
            Get

                ' An empty string comes back below when PackedDate has no dynamic entry.
                Dim dynamicFilterParameter As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "PackedDate")

                If dynamicFilterParameter Is Nothing Then
                    Return String.Empty
                Else
                    Return dynamicFilterParameter.DynamicParameterTypeID
                End If

            End Get
            Set(value As String)
                ' Records the dynamic type id as a DateTime filter on PackedDate.
                SetDynamicFilter(ViewTableName, "PackedDate", DbType.DateTime, value, "PackedDate")
            End Set
        End Property

        ''' <summary>
        ''' Sets both packed-date bounds in one call, with short-date labels.
        ''' </summary>
        Public Sub SetPackedDateDateRange(fromDate As Date, toDate As Date)

            SetDateRange(ViewTableName, "PackedDate", fromDate, toDate,
                         "Packed Date >= " & fromDate.ToShortDateString(), "Packed Date <= " & toDate.ToShortDateString())

        End Sub

        Public Property FromPackedDate() As Date
            Get
                ' Lower bound under the derived from-name. Constants.EmptyDateValue is the
                ' default.
                Return GetFilterValue(Of Date)(ViewTableName, "PackedDate", GetFromParameterName("PackedDate"), Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                ' Sets only the lower bound, with ">=".
                SetFilter(ViewTableName, "PackedDate", DbType.DateTime, value, ">=", "Packed Date >= " & value.ToShortDateString(), GetFromParameterName("PackedDate"))
            End Set
        End Property

        Public Property ToPackedDate() As Date
            Get
                ' Upper bound under the derived to-name. Constants.EmptyDateValue is the default.
                Return GetFilterValue(Of Date)(ViewTableName, "PackedDate", GetToParameterName("PackedDate"), Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                ' Sets only the upper bound, with "<=".
                SetFilter(ViewTableName, "PackedDate", DbType.DateTime, value, "<=", "Packed Date <= " & value.ToShortDateString(), GetToParameterName("PackedDate"))
            End Set
        End Property

        'HarvestDate
        Public Sub SetHarvestDate(value As Date, description As String,
                                  Optional arithOperator As String = "=")
            ' Harvest date filter, following the same date pattern as InvoiceDate and PackedDate.
            SetFilter(ViewTableName, "HarvestDate", DbType.DateTime,
                      value, arithOperator, "Harvest Date" & arithOperator & " " & description, "HarvestDate")
        End Sub

        Public Property HarvestDate(Optional arithOperator As String = "=") As Date
            Get
                ' Date.MinValue is the default for the single-value harvest date.
                Return GetFilterValue(Of Date)(ViewTableName, "HarvestDate", Date.MinValue)
            End Get
            Set(value As Date)
                ' The label includes the time part, as Convert.ToString formats the full Date.
                SetFilter(ViewTableName, "HarvestDate", DbType.DateTime,
                          value, arithOperator,
                            "Harvest Date " & arithOperator & " " & Convert.ToString(value), "HarvestDate")
            End Set
        End Property

        ''' <summary>
        ''' True when HarvestDate holds a dynamic parameter.
        ''' </summary>
        Public Function HasDynamicHarvestDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "HarvestDate")
        End Function

        Public Property HarvestDateDynamicParameterTypeID() As String
            Get

                ' Returns the dynamic entry's type id, or an empty string when none exists.
                Dim dynamicFilterParameter As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "HarvestDate")

                If dynamicFilterParameter Is Nothing Then
                    Return String.Empty
                Else
                    Return dynamicFilterParameter.DynamicParameterTypeID
                End If

            End Get
            Set(value As String)
                ' Stores the dynamic type id for HarvestDate as a DateTime filter.
                SetDynamicFilter(ViewTableName, "HarvestDate", DbType.DateTime, value, "HarvestDate")
            End Set
        End Property

        ''' <summary>
        ''' Sets both harvest-date bounds together, each labelled with the short date.
        ''' </summary>
        Public Sub SetHarvestDateDateRange(fromDate As Date, toDate As Date)

            SetDateRange(ViewTableName, "HarvestDate", fromDate, toDate,
                         "Harvest Date >= " & fromDate.ToShortDateString(), "Harvest Date <= " & toDate.ToShortDateString())

        End Sub

        Public Property FromHarvestDate() As Date
            Get
                ' Lower bound read from the parameter named by
                ' GetFromParameterName("HarvestDate"). Constants.EmptyDateValue is the default.
                Return GetFilterValue(Of Date)(ViewTableName, "HarvestDate", GetFromParameterName("HarvestDate"), Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                ' Writes the lower bound with ">=". The upper bound can be set through
                ' SetHarvestDateDateRange.
                SetFilter(ViewTableName, "HarvestDate", DbType.DateTime, value, ">=", "Harvest Date >= " & value.ToShortDateString(), GetFromParameterName("HarvestDate"))
            End Set
        End Property

#End Region

    End Class

#End Region

End Class
