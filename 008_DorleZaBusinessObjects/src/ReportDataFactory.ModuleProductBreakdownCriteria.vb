' Defines two filter-argument classes nested in ReportDataFactory that turn typed report criteria
' into named filters on a database view, using the SetFilter, SetDateRange and SetDynamicFilter
' helpers inherited from FilterArguments. Each filtered column follows one pattern: a SetX method
' that takes a caller-written description, a property whose setter builds its own description from
' the operator and value, an Ids property that reads the stored value back as a list, and a
' SetXIds method that filters on several IDs while showing their codes. Reads go through
' GetFilterValue or GetFilterParameter, keyed by the same view name and column string that the
' setters write, so the two must always match. The _DataSource properties feed lookup lists and
' return Nothing until mSysArgs is set.
Imports Torvovia.Core
Imports System.Text
Imports System.ComponentModel
Imports Torvovia.Interfaces

Partial Public Class ReportDataFactory
    Implements Torvovia.Core.IReportDataFactory

#Region " Criteria Arguments "

    Partial Public Class ModuleProducePaymentSummaryCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Filters on a set of supplier module IDs with "=". The IDs in values drive the filter,
        ''' while codes serve only to build the readable description, so the two lists are expected
        ''' to be parallel.
        ''' </summary>
        Public Overloads Sub SetSupplierModuleIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim description As String
            '
            If Not codes Is Nothing Then
                ' String.Join calls ToString on each code. For example, codes {"M1", "M2"} become
                ' "M1, M2", and an empty list gives an empty string.
                description = String.Join(", ", codes)
                ' The label is wrapped around the codes only when at least one code produced text,
                ' so an empty codes list leaves the description empty instead of giving "Supplier
                ' Module = ()".
                If (Len(description) > 0) Then
                    description = "Supplier Module = (" & description & ")"
                End If
            Else
                ' When codes is Nothing, the filter is still applied; it just carries no
                ' description.
                description = String.Empty
            End If
            '
            SetFilter(ViewTableName, FieldNames.SupplierModuleId, DbType.Int32, values, "=", description, FieldNames.SupplierModuleId)
        End Sub
        ''' <summary>
        ''' Builds the description as the label, then the operator, then the caller's own
        ''' description text, so the caller decides how the value reads.
        ''' </summary>
        Public Overloads Sub SetWeight(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.Weight, DbType.Decimal, value, arithOperator, "Weight" & arithOperator + " " + description, FieldNames.Weight)
        End Sub
        ''' <summary>
        ''' The operator argument matters only to the setter. The getter returns the stored Weight
        ''' value whatever operator is passed.
        ''' </summary>
        Public Overloads Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' Returns 0 when no Weight filter has been set, so a genuine filter of 0 cannot be
                ' told apart from no filter by this getter alone.
                Return GetFilterValue(Of Decimal)(ViewTableName, FieldNames.Weight, 0)
            End Get
            Set(ByVal value As Decimal)
                ' Builds the description from the value itself. For example, setting Weight(">=")
                ' = 12.5 stores the description "Weight >= 12.5".
                SetFilter(ViewTableName, FieldNames.Weight, DbType.Decimal, value, arithOperator, "Weight" & " " + arithOperator & " " + System.Convert.ToString(value), FieldNames.Weight)
            End Set
        End Property


        ''' <summary>
        ''' Single-ID variant of the produce filter. It writes the same field and parameter name as
        ''' SetProduceIds, so whichever of the two is called last decides the stored value.
        ''' </summary>
        Public Overloads Sub SetProduceId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.ProduceId, DbType.Int32, value, arithOperator, "Produce" & arithOperator + " " + description, FieldNames.ProduceId)
        End Sub
        ''' <summary>
        ''' The getter returns 0 if there is no filter. If the stored value is a list from
        ''' ProduceIds or SetProduceIds, GetFilterValue has to convert it to Integer.
        ''' </summary>
        Public Overloads Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.ProduceId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, FieldNames.ProduceId, DbType.Int32, value, arithOperator, "Produce" & " " + arithOperator & " " + System.Convert.ToString(value), FieldNames.ProduceId)
            End Set
        End Property

        ''' <summary>
        ''' Builds a new Produce business object and fetches its combo list on every read. Nothing
        ''' here caches the result, so callers that bind it repeatedly should keep their own copy.
        ''' </summary>
        Public ReadOnly Property Produce_DataSource() As DataTable
            Get
                ' Without system arguments no business object can be built, so the lookup list is
                ' Nothing rather than an empty table.
                If mSysArgs Is Nothing Then Return Nothing
                Dim objBusinessObject As New Produce(mSysArgs)
                Return objBusinessObject.FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Always returns a new list, so adding to or removing from the result does not change the
        ''' stored filter. Assign the property or call SetProduceIds to change it.
        ''' </summary>
        Public Property ProduceIds() As List(Of Object)
            Get
                Dim FilterParam As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.ProduceId)

                If FilterParam Is Nothing Then
                    Return New List(Of Object)

                Else
                    Dim Value As New List(Of Object)

                    ' A multi-value filter stores an IList. Its items are copied one by one so the
                    ' caller gets a List(Of Object) whatever list type was stored.
                    If TypeOf FilterParam.FieldValue Is IList Then
                        For Each item In CType(FilterParam.FieldValue, IList)
                            Value.Add(item)
                        Next

                    Else
                        ' A scalar filter, such as one set through SetProduceId, is wrapped so
                        ' that it reads back as a one-element list.
                        Value.Add(FilterParam.FieldValue)
                    End If

                    Return Value
                End If
            End Get
            Set(ByVal value As List(Of Object))
                ' Stores the list with "=" and passes no description. Use SetProduceIds when the
                ' criteria summary should show readable codes.
                SetFilter(ViewTableName, FieldNames.ProduceId, DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Same as SetSupplierModuleIds but for produce. For example, codes {"APL", "PR"} give the
        ''' description "Produce = (APL, PR)".
        ''' </summary>
        Public Overloads Sub SetProduceIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim description As String
            '
            If Not codes Is Nothing Then
                description = String.Join(", ", codes)
                If (Len(description) > 0) Then
                    description = "Produce = (" & description & ")"
                End If
            Else
                description = String.Empty
            End If
            '
            SetFilter(ViewTableName, FieldNames.ProduceId, DbType.Int32, values, "=", description, FieldNames.ProduceId)
        End Sub


        ''' <summary>
        ''' Decimal comparison on TotalIncome. The caller chooses the operator, for example "&gt;"
        ''' to keep only rows whose income is above the value.
        ''' </summary>
        Public Overloads Sub SetTotalIncome(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.TotalIncome, DbType.Decimal, value, arithOperator, "Total Income" & arithOperator + " " + description, FieldNames.TotalIncome)
        End Sub
        ''' <summary>
        ''' The getter ignores the operator and returns 0 when no TotalIncome filter exists.
        ''' </summary>
        Public Overloads Property TotalIncome(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, FieldNames.TotalIncome, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, FieldNames.TotalIncome, DbType.Decimal, value, arithOperator, "Total Income" & " " + arithOperator & " " + System.Convert.ToString(value), FieldNames.TotalIncome)
            End Set
        End Property


        ''' <summary>
        ''' Filters on a single InvoiceDate with the given operator. The date ranges below use
        ''' separate from and to parameter names on the same field.
        ''' </summary>
        Public Overloads Sub SetInvoiceDate(ByVal value As System.DateTime, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.InvoiceDate, DbType.DateTime, value, arithOperator, "Invoice Date" & arithOperator + " " + description, FieldNames.InvoiceDate)
        End Sub
        Public Overloads Property InvoiceDate(Optional ByVal arithOperator As String = "=") As System.DateTime
            Get
                ' Nothing for a DateTime is DateTime.MinValue, so that is what comes back when no
                ' single-date filter is stored.
                Return GetFilterValue(Of System.DateTime)(ViewTableName, FieldNames.InvoiceDate, Nothing)
            End Get
            Set(ByVal value As System.DateTime)
                SetFilter(ViewTableName, FieldNames.InvoiceDate, DbType.DateTime, value, arithOperator, "Invoice Date" & " " + arithOperator & " " + System.Convert.ToString(value), FieldNames.InvoiceDate)
            End Set
        End Property

        ''' <summary>
        ''' Reports whether InvoiceDate is driven by a dynamic parameter instead of a fixed date.
        ''' </summary>
        Public Function HasDynamicInvoiceDate() As Boolean
            Return HasDynamicParameter(ViewTableName, FieldNames.InvoiceDate)
        End Function

        ''' <summary>
        ''' The getter returns String.Empty when no dynamic filter exists on InvoiceDate. The setter
        ''' registers the given type ID as a DateTime dynamic filter on that field.
        ''' </summary>
        Public Property InvoiceDateDynamicParameterTypeID() As String
            Get
                Dim FilterParam As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, FieldNames.InvoiceDate)

                If FilterParam Is Nothing Then
                    ' An empty string, not Nothing, signals that no dynamic filter is set, so
                    ' callers can test the length without a null check.
                    Return String.Empty
                Else
                    Return FilterParam.DynamicParameterTypeID
                End If
            End Get
            Set(ByVal value As String)
                SetDynamicFilter(ViewTableName, FieldNames.InvoiceDate, System.Data.DbType.DateTime, value, FieldNames.InvoiceDate)
            End Set
        End Property

        ''' <summary>
        ''' Sets both bounds in one call through SetDateRange, each with its own description.
        ''' ToShortDateString follows the current culture, so the description text changes with
        ''' regional settings.
        ''' </summary>
        Public Overloads Sub SetInvoiceDateDateRange(ByVal fromDate As System.DateTime, ByVal toDate As System.DateTime)
            SetDateRange(ViewTableName, FieldNames.InvoiceDate, fromDate, toDate, "Invoice Date >= " & fromDate.ToShortDateString, _
                                                                                "Invoice Date <= " & toDate.ToShortDateString)
        End Sub
        ''' <summary>
        ''' Lower bound of the invoice-date range, stored under the from-parameter name so that it
        ''' coexists with the upper bound on the same field.
        ''' </summary>
        Public Overloads Property FromInvoiceDate() As System.DateTime
            Get
                ' Returns Constants.EmptyDateValue when no lower bound is stored, so compare
                ' against that constant to detect an unset bound.
                Return GetFilterValue(Of System.DateTime)(ViewTableName, FieldNames.InvoiceDate, GetFromParameterName(FieldNames.InvoiceDate), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As System.DateTime)
                SetFilter(ViewTableName, FieldNames.InvoiceDate, DbType.DateTime, value, ">=", "Invoice Date >= " & value.ToShortDateString, GetFromParameterName(FieldNames.InvoiceDate))
            End Set
        End Property
        ''' <summary>
        ''' Upper bound, stored under the to-parameter name with "&lt;=". Setting it alone leaves
        ''' any lower bound in place, and the getter likewise falls back to EmptyDateValue.
        ''' </summary>
        Public Overloads Property ToInvoiceDate() As System.DateTime
            Get
                Return GetFilterValue(Of System.DateTime)(ViewTableName, FieldNames.InvoiceDate, GetToParameterName(FieldNames.InvoiceDate), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As System.DateTime)
                SetFilter(ViewTableName, FieldNames.InvoiceDate, DbType.DateTime, value, "<=", "Invoice Date <= " & value.ToShortDateString, GetToParameterName(FieldNames.InvoiceDate))
            End Set
        End Property


        ''' <summary>
        ''' Decimal comparison on TotalCost. It follows the same description rules as TotalIncome:
        ''' the caller's text for this method, the value itself for the property setter.
        ''' </summary>
        Public Overloads Sub SetTotalCost(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.TotalCost, DbType.Decimal, value, arithOperator, "Total Cost" & arithOperator + " " + description, FieldNames.TotalCost)
        End Sub
        Public Overloads Property TotalCost(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, FieldNames.TotalCost, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, FieldNames.TotalCost, DbType.Decimal, value, arithOperator, "Total Cost" & " " + arithOperator & " " + System.Convert.ToString(value), FieldNames.TotalCost)
            End Set
        End Property


        ''' <summary>
        ''' Single payment-method filter. It writes the same field as PaymentMethodIds and
        ''' SetPaymentMethodIds, so the last call wins.
        ''' </summary>
        Public Overloads Sub SetPaymentMethodId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.PaymentMethodId, DbType.Int32, value, arithOperator, "Payment Method" & arithOperator + " " + description, FieldNames.PaymentMethodId)
        End Sub
        Public Overloads Property PaymentMethodId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.PaymentMethodId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, FieldNames.PaymentMethodId, DbType.Int32, value, arithOperator, "Payment Method" & " " + arithOperator & " " + System.Convert.ToString(value), FieldNames.PaymentMethodId)
            End Set
        End Property

        ''' <summary>
        ''' Reads the payment-method filter back as a fresh list: empty if no filter exists, one
        ''' item if a scalar was stored, or a copy of the stored list.
        ''' </summary>
        Public Property PaymentMethodIds() As List(Of Object)
            Get
                Dim FilterParam As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.PaymentMethodId)

                If FilterParam Is Nothing Then
                    Return New List(Of Object)

                Else
                    Dim Value As New List(Of Object)

                    If TypeOf FilterParam.FieldValue Is IList Then
                        For Each item In CType(FilterParam.FieldValue, IList)
                            Value.Add(item)
                        Next

                    Else
                        Value.Add(FilterParam.FieldValue)
                    End If

                    Return Value
                End If
            End Get
            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, FieldNames.PaymentMethodId, DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' For example, codes {"EFT", "CHQ"} give the description "Payment Method = (EFT, CHQ)".
        ''' Nothing or an empty codes list gives an empty description.
        ''' </summary>
        Public Overloads Sub SetPaymentMethodIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim description As String
            '
            If Not codes Is Nothing Then
                description = String.Join(", ", codes)
                If (Len(description) > 0) Then
                    description = "Payment Method = (" & description & ")"
                End If
            Else
                description = String.Empty
            End If
            '
            SetFilter(ViewTableName, FieldNames.PaymentMethodId, DbType.Int32, values, "=", description, FieldNames.PaymentMethodId)
        End Sub

        ''' <summary>
        ''' Column names used as filter keys by ModuleProducePaymentSummaryCriteriaArguments. Use
        ''' these constants rather than retyping the strings, so that setters and getters cannot
        ''' drift apart.
        ''' </summary>
        Public Class FieldNames

            Public Const PaymentRunNumber As String = "PaymentRunNumber"
            Public Const ProductId As String = "ProductId"
            Public Const ProduceCode As String = "ProduceCode"
            Public Const Units As String = "Units"
            Public Const SupplierCode As String = "SupplierCode"
            Public Const SupplierModuleCode As String = "SupplierModuleCode"
            Public Const StartDate As String = "StartDate"
            Public Const PaymentMethodDescription As String = "PaymentMethodDescription"
            ''' <summary>
            ''' The stored string ends in "ID" in upper case, unlike the constant's name, and it is
            ''' this string that is sent as the key.
            ''' </summary>
            Public Const PaymentRunId As String = "PaymentRunID"
            Public Const Quantity As String = "Quantity"
            Public Const SupplierId As String = "SupplierId"
            Public Const FruitPerPack As String = "FruitPerPack"
            Public Const SupplierModuleId As String = "SupplierModuleId"
            Public Const [Weight] As String = "Weight"
            Public Const ProduceId As String = "ProduceId"
            Public Const TotalIncome As String = "TotalIncome"
            Public Const InvoiceDate As String = "InvoiceDate"
            Public Const TotalCost As String = "TotalCost"
            ''' <summary>
            ''' As with PaymentRunId, the value is "PaymentMethodID". Any code that matches on the
            ''' literal string must use this exact casing.
            ''' </summary>
            Public Const PaymentMethodId As String = "PaymentMethodID"

        End Class

    End Class

    Partial Public Class ModuleProductBreakdownCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Every filter in this class targets this view. The PaymentRunId attribute below also
        ''' refers to it, so renaming the view means changing only this constant.
        ''' </summary>
        Public Const ViewTableName As String = "vw_ProductModuleTotalPayment"


        ''' <summary>
        ''' Starts with no filters set.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' Copies criteria from existing filter arguments, so a general FilterArguments can be
        ''' reused as this report's criteria.
        ''' </summary>
        Public Sub New(ByVal args As FilterArguments)
            MyBase.New()
            ' Runs after the base constructor, so the loaded filters land on a fully initialised
            ' base object.
            LoadFromBaseArgs(args)
        End Sub
        ''' <summary>
        ''' This class writes column names as literals, such as "PaymentRunID" here, rather than
        ''' through a FieldNames class, so each literal must match in every setter and getter for
        ''' the same column.
        ''' </summary>
        Public Overloads Sub SetPaymentRunId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PaymentRunID", DbType.Int32, value, arithOperator, "Payment Run" & arithOperator + " " + description, "PaymentRunID")
        End Sub
        ''' <summary>
        ''' The attribute arguments repeat the view and column used by the getter and setter below.
        ''' If the column string changes, update the RadPropertyKey arguments with it.
        ''' </summary>
        <DisplayName("Payment Run")>
        <RadPropertyKey(ViewTableName, "PaymentRunID")>
        <DataAnnotations.UIHint("MultiSelectPaymentRuns")>
        <RadListFilter(True, 0)>
        Public Overloads Property PaymentRunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no payment run is selected.
                Return GetFilterValue(Of Integer)(ViewTableName, "PaymentRunID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "PaymentRunID", DbType.Int32, value, arithOperator, "Payment Run" & " " + arithOperator & " " + System.Convert.ToString(value), "PaymentRunID")
            End Set
        End Property

        ''' <summary>
        ''' Builds the PaymentRun lookup list afresh on each read, and returns Nothing when mSysArgs
        ''' is not set.
        ''' </summary>
        Public ReadOnly Property PaymentRun_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Dim objBusinessObject As New PaymentRun(mSysArgs)
                Return objBusinessObject.FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Returns an empty list when no payment run filter exists. Otherwise it returns a copy, so
        ''' edits to the result do not reach the filter.
        ''' </summary>
        Public Property PaymentRunIds() As List(Of Object)
            Get
                Dim FilterParam As FilterParameter = GetFilterParameter(ViewTableName, "PaymentRunID")

                If FilterParam Is Nothing Then
                    Return New List(Of Object)

                Else
                    Dim Value As New List(Of Object)

                    If TypeOf FilterParam.FieldValue Is IList Then
                        For Each item In CType(FilterParam.FieldValue, IList)
                            Value.Add(item)
                        Next

                    Else
                        Value.Add(FilterParam.FieldValue)
                    End If

                    Return Value
                End If
            End Get
            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, "PaymentRunID", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' For example, codes {"Run 5"} give the description "Payment Run = (Run 5)". The IDs in
        ''' values are what actually filter the view.
        ''' </summary>
        Public Overloads Sub SetPaymentRunIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim description As String
            '
            If Not codes Is Nothing Then
                description = String.Join(", ", codes)
                If (Len(description) > 0) Then
                    description = "Payment Run = (" & description & ")"
                End If
            Else
                description = String.Empty
            End If
            '
            SetFilter(ViewTableName, "PaymentRunID", DbType.Int32, values, "=", description, "PaymentRunID")
        End Sub


        ''' <summary>
        ''' Supplier filter on vw_ProductModuleTotalPayment. It shares the "SupplierId" field and
        ''' parameter name with SupplierIds and SetSupplierIds.
        ''' </summary>
        Public Overloads Sub SetSupplierId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierId", DbType.Int32, value, arithOperator, "Supplier" & arithOperator + " " + description, "SupplierId")
        End Sub
        Public Overloads Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "SupplierId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "SupplierId", DbType.Int32, value, arithOperator, "Supplier" & " " + arithOperator & " " + System.Convert.ToString(value), "SupplierId")
            End Set
        End Property

        ''' <summary>
        ''' Supplier lookup list, fetched again on each read, or Nothing without mSysArgs.
        ''' </summary>
        Public ReadOnly Property Supplier_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Dim objBusinessObject As New Supplier(mSysArgs)
                Return objBusinessObject.FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' A scalar set through SupplierId reads back here as a one-item list, and a list set
        ''' through SupplierIds or SetSupplierIds is copied item by item.
        ''' </summary>
        Public Property SupplierIds() As List(Of Object)
            Get
                Dim FilterParam As FilterParameter = GetFilterParameter(ViewTableName, "SupplierId")

                If FilterParam Is Nothing Then
                    Return New List(Of Object)

                Else
                    Dim Value As New List(Of Object)

                    If TypeOf FilterParam.FieldValue Is IList Then
                        For Each item In CType(FilterParam.FieldValue, IList)
                            Value.Add(item)
                        Next

                    Else
                        Value.Add(FilterParam.FieldValue)
                    End If

                    Return Value
                End If
            End Get
            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, "SupplierId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Joins the supplier codes for display only. If codes is empty, the filter still applies
        ''' to values but carries no description.
        ''' </summary>
        Public Overloads Sub SetSupplierIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim description As String
            '
            If Not codes Is Nothing Then
                description = String.Join(", ", codes)
                If (Len(description) > 0) Then
                    description = "Supplier = (" & description & ")"
                End If
            Else
                description = String.Empty
            End If
            '
            SetFilter(ViewTableName, "SupplierId", DbType.Int32, values, "=", description, "SupplierId")
        End Sub

        ''' <summary>
        ''' Entity filter. The setter on the EntityId property builds text such as "Entity = 3",
        ''' while this method appends the caller's text after "Entity" and the operator.
        ''' </summary>
        Public Overloads Sub SetEntityId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "EntityId", DbType.Int32, value, arithOperator, "Entity" & arithOperator + " " + description, "EntityId")
        End Sub
        Public Overloads Property EntityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "EntityId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "EntityId", DbType.Int32, value, arithOperator, "Entity" & " " + arithOperator & " " + System.Convert.ToString(value), "EntityId")
            End Set
        End Property

        ''' <summary>
        ''' Entity lookup list. A new Entity object is built on each read using the shared mSysArgs.
        ''' </summary>
        Public ReadOnly Property Entity_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Dim objBusinessObject As New Entity(mSysArgs)
                Return objBusinessObject.FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Reads the "EntityId" filter back as a list, empty when unset. The copy keeps callers
        ''' from altering stored criteria by accident.
        ''' </summary>
        Public Property EntityIds() As List(Of Object)
            Get
                Dim FilterParam As FilterParameter = GetFilterParameter(ViewTableName, "EntityId")

                If FilterParam Is Nothing Then
                    Return New List(Of Object)

                Else
                    Dim Value As New List(Of Object)

                    If TypeOf FilterParam.FieldValue Is IList Then
                        For Each item In CType(FilterParam.FieldValue, IList)
                            Value.Add(item)
                        Next

                    Else
                        Value.Add(FilterParam.FieldValue)
                    End If

                    Return Value
                End If
            End Get
            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, "EntityId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' For example, codes {"E1", "E2"} give "Entity = (E1, E2)". Entity IDs in values and codes
        ''' are expected to line up by position.
        ''' </summary>
        Public Overloads Sub SetEntityIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim description As String
            '
            If Not codes Is Nothing Then
                description = String.Join(", ", codes)
                If (Len(description) > 0) Then
                    description = "Entity = (" & description & ")"
                End If
            Else
                description = String.Empty
            End If
            '
            SetFilter(ViewTableName, "EntityId", DbType.Int32, values, "=", description, "EntityId")
        End Sub

        ''' <summary>
        ''' Same column name as FieldNames.SupplierModuleId in the other class, but here it filters
        ''' vw_ProductModuleTotalPayment.
        ''' </summary>
        Public Overloads Sub SetSupplierModuleId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierModuleId", DbType.Int32, value, arithOperator, "Supplier Module" & arithOperator + " " + description, "SupplierModuleId")
        End Sub
        Public Overloads Property SupplierModuleId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "SupplierModuleId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "SupplierModuleId", DbType.Int32, value, arithOperator, "Supplier Module" & " " + arithOperator & " " + System.Convert.ToString(value), "SupplierModuleId")
            End Set
        End Property

        ''' <summary>
        ''' Supplier module lookup list, Nothing when mSysArgs is missing.
        ''' </summary>
        Public ReadOnly Property SupplierModule_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Dim objBusinessObject As New SupplierModule(mSysArgs)
                Return objBusinessObject.FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Returns a fresh list for the "SupplierModuleId" filter: empty, a single wrapped scalar,
        ''' or a copy of the stored list.
        ''' </summary>
        Public Property SupplierModuleIds() As List(Of Object)
            Get
                Dim FilterParam As FilterParameter = GetFilterParameter(ViewTableName, "SupplierModuleId")

                If FilterParam Is Nothing Then
                    Return New List(Of Object)

                Else
                    Dim Value As New List(Of Object)

                    If TypeOf FilterParam.FieldValue Is IList Then
                        For Each item In CType(FilterParam.FieldValue, IList)
                            Value.Add(item)
                        Next

                    Else
                        Value.Add(FilterParam.FieldValue)
                    End If

                    Return Value
                End If
            End Get
            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, "SupplierModuleId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Multi-select supplier module filter. An empty description results when codes is Nothing
        ''' or when every code joins to an empty string.
        ''' </summary>
        Public Overloads Sub SetSupplierModuleIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim description As String
            '
            If Not codes Is Nothing Then
                description = String.Join(", ", codes)
                If (Len(description) > 0) Then
                    description = "Supplier Module = (" & description & ")"
                End If
            Else
                description = String.Empty
            End If
            '
            SetFilter(ViewTableName, "SupplierModuleId", DbType.Int32, values, "=", description, "SupplierModuleId")
        End Sub

        ''' <summary>
        ''' Produce filter for this view. The summary class has a member with the same name, but it
        ''' targets its own view through its own ViewTableName.
        ''' </summary>
        Public Overloads Sub SetProduceId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, arithOperator, "Produce" & arithOperator + " " + description, "ProduceId")
        End Sub
        ''' <summary>
        ''' The getter returns 0 when unset and ignores the operator argument.
        ''' </summary>
        Public Overloads Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "ProduceId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, arithOperator, "Produce" & " " + arithOperator & " " + System.Convert.ToString(value), "ProduceId")
            End Set
        End Property

        ''' <summary>
        ''' Produce lookup list, rebuilt on each read just as in the summary class.
        ''' </summary>
        Public ReadOnly Property Produce_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Dim objBusinessObject As New Produce(mSysArgs)
                Return objBusinessObject.FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Reads the "ProduceId" filter of this view as a list, empty when no produce filter is
        ''' stored.
        ''' </summary>
        Public Property ProduceIds() As List(Of Object)
            Get
                Dim FilterParam As FilterParameter = GetFilterParameter(ViewTableName, "ProduceId")

                If FilterParam Is Nothing Then
                    Return New List(Of Object)

                Else
                    Dim Value As New List(Of Object)

                    If TypeOf FilterParam.FieldValue Is IList Then
                        For Each item In CType(FilterParam.FieldValue, IList)
                            Value.Add(item)
                        Next

                    Else
                        Value.Add(FilterParam.FieldValue)
                    End If

                    Return Value
                End If
            End Get
            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' For example, codes {"KIWI"} give "Produce = (KIWI)". The values list supplies the IDs
        ''' compared with "=".
        ''' </summary>
        Public Overloads Sub SetProduceIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim description As String
            '
            If Not codes Is Nothing Then
                description = String.Join(", ", codes)
                If (Len(description) > 0) Then
                    description = "Produce = (" & description & ")"
                End If
            Else
                description = String.Empty
            End If
            '
            SetFilter(ViewTableName, "ProduceId", DbType.Int32, values, "=", description, "ProduceId")
        End Sub

        ''' <summary>
        ''' Variety filter. It writes the same "VarietyId" field and parameter name as the
        ''' VarietyIds setter, so the later call replaces the earlier one.
        ''' </summary>
        Public Overloads Sub SetVarietyId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, arithOperator, "Variety" & arithOperator + " " + description, "VarietyId")
        End Sub
        ''' <summary>
        ''' The getter returns 0 when no variety is selected, whatever operator is passed.
        ''' </summary>
        Public Overloads Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "VarietyId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, arithOperator, "Variety" & " " + arithOperator & " " + System.Convert.ToString(value), "VarietyId")
            End Set
        End Property

        ''' <summary>
        ''' Variety lookup list, built from a new Variety object on each read, or Nothing without
        ''' mSysArgs.
        ''' </summary>
        Public ReadOnly Property Variety_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Dim objBusinessObject As New Variety(mSysArgs)
                Return objBusinessObject.FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Returns a new list for the variety filter: empty, a one-item wrap of a scalar, or a copy
        ''' of a stored list.
        ''' </summary>
        Public Property VarietyIds() As List(Of Object)
            Get
                Dim FilterParam As FilterParameter = GetFilterParameter(ViewTableName, "VarietyId")

                If FilterParam Is Nothing Then
                    Return New List(Of Object)

                Else
                    Dim Value As New List(Of Object)

                    If TypeOf FilterParam.FieldValue Is IList Then
                        For Each item In CType(FilterParam.FieldValue, IList)
                            Value.Add(item)
                        Next

                    Else
                        Value.Add(FilterParam.FieldValue)
                    End If

                    Return Value
                End If
            End Get
            Set(ByVal value As List(Of Object))
                ' Stores the IDs with "=" and passes no description, so the criteria summary gets
                ' no readable variety codes from this setter.
                SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, "=")
            End Set
        End Property

    End Class


#End Region

End Class
