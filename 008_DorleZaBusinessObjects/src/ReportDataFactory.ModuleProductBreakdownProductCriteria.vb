' Exposes typed filter accessors that let report callers narrow a module product breakdown and an
' invoice report by ids, codes, descriptions, invoice dates and money columns. Every accessor
' calls SetFilter, GetFilterValue, GetFilterParameter or the dynamic and date-range helpers, keyed
' by the class's ViewTableName plus a column name. The only state involved is whatever those
' helpers keep per table and column. Most columns get a SetX method that takes a caller-written
' display description, plus a property whose setter builds the description from the value itself;
' both write the same table/column slot. Id columns also get list setters and getters for
' multi-select filters, and a _DataSource property that fetches combo-box rows through mSysArgs.
' The invoice report class adds its own view name, a constructor that loads from existing
' FilterArguments, and an invoice-number filter.
Imports System.Collections.Generic
Imports Torvovia.Core

Partial Public Class ReportDataFactory

    Implements IReportDataFactory


    Partial Public Class ModuleProductBreakdownCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Builds one multi-value VarietyId filter from two lists. The values list becomes the
        ''' filter value, and the codes list only feeds the display text. For example, codes
        ''' {"A1","B2"} join to "A1, B2" and produce the description "Variety = (A1, B2)". If codes
        ''' is Nothing or empty, the description stays empty, but the values are still applied with
        ''' operator "=".
        ''' </summary>
        Public Sub SetVarietyIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String

            If codes IsNot Nothing Then
                ' String.Join writes Nothing elements as empty strings. One Nothing code therefore
                ' joins to "" and produces no description, but two Nothing codes join to ", ",
                ' which is non-empty and does get wrapped.
                description = String.Join(", ", codes)
                ' The length test keeps an empty code list from showing as "Variety = ()". The
                ' wrapper text is added only when the joined codes contain at least one character.
                If Len(description) > 0 Then description = "Variety = " & "(" & description & ")"
            Else
                description = String.Empty
            End If
            ' The literal column key "VarietyId" and FieldNames.VarietyId hold the same text. Keep
            ' the two in step if either is renamed.
            SetFilter(ViewTableName, "VarietyId", DbType.Int32, values, "=", description, FieldNames.VarietyId)
        End Sub

        ''' <summary>
        ''' Single-id form that uses the caller's description. No space is inserted before the
        ''' operator, so SetProductGroupId(7, "Fruit") gives "Product Group= Fruit". The
        ''' ProductGroupId property setter, by contrast, gives "Product Group = 7".
        ''' </summary>
        Public Sub SetProductGroupId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductGroupID", DbType.Int32, value, arithOperator, "Product Group" & arithOperator & " " & description, FieldNames.ProductGroupId)
        End Sub

        ''' <summary>
        ''' Parameterised property in which only the setter uses arithOperator. For example,
        ''' ProductGroupId("&gt;=") = 3 stores operator "&gt;=" with the description "Product Group
        ''' &gt;= 3". The getter ignores the operator and reads the stored value, passing 0 as the
        ''' fallback.
        ''' </summary>
        Public Property ProductGroupId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "ProductGroupID", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "ProductGroupID", DbType.Int32, value, arithOperator, "Product Group " & arithOperator & " " & Convert.ToString(value), FieldNames.ProductGroupId)
            End Set
        End Property

        ''' <summary>
        ''' Combo-box rows for choosing product groups. It returns Nothing while mSysArgs is unset.
        ''' Otherwise each read constructs a new ProductGroup and calls FetchListForComboControl
        ''' again, because nothing is cached here, so read it once per binding.
        ''' </summary>
        Public ReadOnly Property ProductGroup_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                Else
                    Return New ProductGroup(mSysArgs).FetchListForComboControl()
                End If
            End Get
        End Property

        ''' <summary>
        ''' List view of the ProductGroupID slot, which is shared with SetProductGroupId, the
        ''' ProductGroupId property and SetProductGroupIds. The getter always returns a new list. It
        ''' is empty when no parameter exists, holds the stored items when the value is an IList,
        ''' and holds one element when a single id was stored (7 becomes {7}). Editing the returned
        ''' list leaves the filter unchanged; assign it back through the setter instead.
        ''' </summary>
        Public Property ProductGroupIds As List(Of Object)
            Get
                Dim param As FilterParameter = GetFilterParameter(ViewTableName, "ProductGroupID")
                If param Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim ids As New List(Of Object)
                    ' A single Integer stored by SetProductGroupId is not an IList, so it goes to
                    ' the Else branch. A List(Of Object) from SetProductGroupIds is an IList and
                    ' is copied item by item.
                    If TypeOf param.FieldValue Is IList Then
                        For Each id As Object In CType(param.FieldValue, IList)
                            ids.Add(id)
                        Next
                    Else
                        ids.Add(param.FieldValue)
                    End If
                    Return ids
                End If
            End Get
            Set(value As List(Of Object))
                ' This setter uses the five-argument SetFilter call with "=", so, unlike
                ' SetProductGroupIds, it supplies neither a description nor a FieldNames parameter
                ' name.
                SetFilter(ViewTableName, "ProductGroupID", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Same pattern as SetVarietyIds, applied to product groups. Codes {"FR","VG"} give
        ''' "Product Group = (FR, VG)", and Nothing or empty codes give an empty description.
        ''' </summary>
        Public Sub SetProductGroupIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String

            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                If Len(description) > 0 Then description = "Product Group = " & "(" & description & ")"
            Else
                description = String.Empty
            End If
            SetFilter(ViewTableName, "ProductGroupID", DbType.Int32, values, "=", description, FieldNames.ProductGroupId)
        End Sub

        ''' <summary>
        ''' Single product id with the caller's text. SetProductId(12, "Apple") gives "Product=
        ''' Apple", without the space that the property setter adds.
        ''' </summary>
        Public Sub SetProductId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductId", DbType.Int32, value, arithOperator, "Product" & arithOperator & " " & description, FieldNames.ProductId)
        End Sub

        ''' <summary>
        ''' As with ProductGroupId, the getter ignores arithOperator and falls back to 0. The setter
        ''' builds a description such as "Product &lt;&gt; 12" from the number itself.
        ''' </summary>
        Public Property ProductId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "ProductId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "ProductId", DbType.Int32, value, arithOperator, "Product " & arithOperator & " " & Convert.ToString(value), FieldNames.ProductId)
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing without mSysArgs. Otherwise every read builds a new Product and fetches
        ''' its combo list again.
        ''' </summary>
        Public ReadOnly Property Product_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                Else
                    Return New Product(mSysArgs).FetchListForComboControl()
                End If
            End Get
        End Property

        ''' <summary>
        ''' Reads the ProductId slot as a new list: empty when there is no parameter, copied items
        ''' for an IList value, or a single wrapped value such as {12}. Assigning a List(Of Object)
        ''' replaces the value with an "=" filter and no description.
        ''' </summary>
        Public Property ProductIds As List(Of Object)
            Get
                Dim param As FilterParameter = GetFilterParameter(ViewTableName, "ProductId")
                If param Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim ids As New List(Of Object)
                    If TypeOf param.FieldValue Is IList Then
                        For Each id As Object In CType(param.FieldValue, IList)
                            ids.Add(id)
                        Next
                    Else
                        ids.Add(param.FieldValue)
                    End If
                    Return ids
                End If
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "ProductId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Multi-product form. Values become the ProductId filter, and codes such as {"AP","PR"}
        ''' become "Product = (AP, PR)". An empty or Nothing codes list leaves the description
        ''' blank.
        ''' </summary>
        Public Sub SetProductIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String

            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                If Len(description) > 0 Then description = "Product = " & "(" & description & ")"
            Else
                description = String.Empty
            End If
            SetFilter(ViewTableName, "ProductId", DbType.Int32, values, "=", description, FieldNames.ProductId)
        End Sub

        ''' <summary>
        ''' Integer payment run filter using the caller's description, for example "Payment Run
        ''' Number= Run 4".
        ''' </summary>
        Public Sub SetPaymentRunNumber(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PaymentRunNumber", DbType.Int32, value, arithOperator, "Payment Run Number" & arithOperator & " " & description, FieldNames.PaymentRunNumber)
        End Sub

        ''' <summary>
        ''' The getter falls back to 0 and ignores arithOperator. The setter writes "Payment Run
        ''' Number &gt;= 4" from the value.
        ''' </summary>
        Public Property PaymentRunNumber(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "PaymentRunNumber", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "PaymentRunNumber", DbType.Int32, value, arithOperator, "Payment Run Number " & arithOperator & " " & Convert.ToString(value), FieldNames.PaymentRunNumber)
            End Set
        End Property

        ''' <summary>
        ''' Fixed single-date comparison with a caller-written description. This shares the
        ''' InvoiceDate column with the dynamic, range, From and To accessors below.
        ''' </summary>
        Public Sub SetInvoiceDate(value As DateTime, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "InvoiceDate", DbType.DateTime, value, arithOperator, "Invoice Date" & arithOperator & " " & description, FieldNames.InvoiceDate)
        End Sub

        ''' <summary>
        ''' The getter's fallback is DateTime.MinValue, whereas FromInvoiceDate and ToInvoiceDate
        ''' fall back to Constants.EmptyDateValue, so compare each result against its own fallback.
        ''' The setter formats the value with Convert.ToString, which uses the current culture and
        ''' includes the time part.
        ''' </summary>
        Public Property InvoiceDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ViewTableName, "InvoiceDate", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(ViewTableName, "InvoiceDate", DbType.DateTime, value, arithOperator, "Invoice Date " & arithOperator & " " & Convert.ToString(value), FieldNames.InvoiceDate)
            End Set
        End Property

        ''' <summary>
        ''' Reports whether a dynamic parameter is registered for InvoiceDate, as opposed to the
        ''' fixed dates written by the setters here.
        ''' </summary>
        Public Function HasDynamicInvoiceDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "InvoiceDate")
        End Function

        ''' <summary>
        ''' The getter returns String.Empty when no dynamic parameter exists; otherwise it returns
        ''' that parameter's DynamicParameterTypeID. The setter passes the type id to
        ''' SetDynamicFilter, typed as DbType.DateTime under FieldNames.InvoiceDate.
        ''' </summary>
        Public Property InvoiceDateDynamicParameterTypeID As String
            Get
                Dim param As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "InvoiceDate")
                If param Is Nothing Then
                    Return String.Empty
                Else
                    Return param.DynamicParameterTypeID
                End If
            End Get
            Set(value As String)
                SetDynamicFilter(ViewTableName, "InvoiceDate", DbType.DateTime, value, FieldNames.InvoiceDate)
            End Set
        End Property

        ''' <summary>
        ''' Sets both bounds in one call and gives each its own description, "&gt;=" for fromDate
        ''' and "&lt;=" for toDate. The dates are formatted with ToShortDateString, so the text
        ''' follows the current culture and drops the time.
        ''' </summary>
        Public Sub SetInvoiceDateDateRange(fromDate As DateTime, toDate As DateTime)
            SetDateRange(ViewTableName, "InvoiceDate", fromDate, toDate, "Invoice Date >= " & fromDate.ToShortDateString(), "Invoice Date <= " & toDate.ToShortDateString())
        End Sub

        ''' <summary>
        ''' Lower bound stored under the parameter name from
        ''' GetFromParameterName(FieldNames.InvoiceDate). This separate name is what lets a "&gt;="
        ''' filter sit on the same InvoiceDate column beside the "&lt;=" upper bound. The getter
        ''' passes that parameter name as well, falling back to Constants.EmptyDateValue.
        ''' </summary>
        Public Property FromInvoiceDate As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ViewTableName, "InvoiceDate", MyBase.GetFromParameterName(FieldNames.InvoiceDate), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(value As DateTime)
                SetFilter(ViewTableName, "InvoiceDate", DbType.DateTime, value, ">=", "Invoice Date >= " & value.ToShortDateString(), MyBase.GetFromParameterName(FieldNames.InvoiceDate))
            End Set
        End Property

        ''' <summary>
        ''' Upper-bound counterpart of FromInvoiceDate, using GetToParameterName and "&lt;=". Its
        ''' description also uses ToShortDateString, so any time part of the value is not shown.
        ''' </summary>
        Public Property ToInvoiceDate As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ViewTableName, "InvoiceDate", MyBase.GetToParameterName(FieldNames.InvoiceDate), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(value As DateTime)
                SetFilter(ViewTableName, "InvoiceDate", DbType.DateTime, value, "<=", "Invoice Date <= " & value.ToShortDateString(), MyBase.GetToParameterName(FieldNames.InvoiceDate))
            End Set
        End Property

        ''' <summary>
        ''' String filter with a caller description. The operator is passed through unchanged, so
        ''' any operator SetFilter accepts (for example "LIKE") appears verbatim in the text.
        ''' </summary>
        Public Sub SetSupplierCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierCode", DbType.String, value, arithOperator, "Supplier Code" & arithOperator & " " & description, FieldNames.SupplierCode)
        End Sub

        ''' <summary>
        ''' The getter falls back to String.Empty. In the setter, &amp; treats a Nothing value as
        ''' "", so assigning Nothing gives the description "Supplier Code = ".
        ''' </summary>
        Public Property SupplierCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "SupplierCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "SupplierCode", DbType.String, value, arithOperator, "Supplier Code " & arithOperator & " " & Convert.ToString(value), FieldNames.SupplierCode)
            End Set
        End Property

        ''' <summary>
        ''' Same caller-description pattern, applied to the SupplierModuleCode column.
        ''' </summary>
        Public Sub SetSupplierModuleCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierModuleCode", DbType.String, value, arithOperator, "Supplier Module Code" & arithOperator & " " & description, FieldNames.SupplierModuleCode)
        End Sub

        ''' <summary>
        ''' Defaults to String.Empty, and the description is built from the assigned string.
        ''' </summary>
        Public Property SupplierModuleCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "SupplierModuleCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "SupplierModuleCode", DbType.String, value, arithOperator, "Supplier Module Code " & arithOperator & " " & Convert.ToString(value), FieldNames.SupplierModuleCode)
            End Set
        End Property

        ''' <summary>
        ''' Filters ProduceCode, with the caller's text appended after the operator.
        ''' </summary>
        Public Sub SetProduceCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProduceCode", DbType.String, value, arithOperator, "Produce Code" & arithOperator & " " & description, FieldNames.ProduceCode)
        End Sub

        ''' <summary>
        ''' The getter ignores arithOperator; only the setter records it.
        ''' </summary>
        Public Property ProduceCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProduceCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "ProduceCode", DbType.String, value, arithOperator, "Produce Code " & arithOperator & " " & Convert.ToString(value), FieldNames.ProduceCode)
            End Set
        End Property

        ''' <summary>
        ''' Filters VarietyCode by string. This is a separate slot from the VarietyId list filter
        ''' set by SetVarietyIds.
        ''' </summary>
        Public Sub SetVarietyCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "VarietyCode", DbType.String, value, arithOperator, "Variety Code" & arithOperator & " " & description, FieldNames.VarietyCode)
        End Sub

        Public Property VarietyCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "VarietyCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "VarietyCode", DbType.String, value, arithOperator, "Variety Code " & arithOperator & " " & Convert.ToString(value), FieldNames.VarietyCode)
            End Set
        End Property

        ''' <summary>
        ''' Filters by the variety's description text, stored as a string filter.
        ''' </summary>
        Public Sub SetVarietyDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "VarietyDescription", DbType.String, value, arithOperator, "Variety Description" & arithOperator & " " & description, FieldNames.VarietyDescription)
        End Sub

        Public Property VarietyDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "VarietyDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "VarietyDescription", DbType.String, value, arithOperator, "Variety Description " & arithOperator & " " & Convert.ToString(value), FieldNames.VarietyDescription)
            End Set
        End Property

        ''' <summary>
        ''' Filters ProductGroupCode. This is independent of the ProductGroupID slot, so code and id
        ''' filters can both be set.
        ''' </summary>
        Public Sub SetProductGroupCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductGroupCode", DbType.String, value, arithOperator, "Product Group Code" & arithOperator & " " & description, FieldNames.ProductGroupCode)
        End Sub

        Public Property ProductGroupCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProductGroupCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "ProductGroupCode", DbType.String, value, arithOperator, "Product Group Code " & arithOperator & " " & Convert.ToString(value), FieldNames.ProductGroupCode)
            End Set
        End Property

        ''' <summary>
        ''' String filter on ProductGroupDescription with a caller-written label.
        ''' </summary>
        Public Sub SetProductGroupDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductGroupDescription", DbType.String, value, arithOperator, "Product Group Description" & arithOperator & " " & description, FieldNames.ProductGroupDescription)
        End Sub

        Public Property ProductGroupDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProductGroupDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "ProductGroupDescription", DbType.String, value, arithOperator, "Product Group Description " & arithOperator & " " & Convert.ToString(value), FieldNames.ProductGroupDescription)
            End Set
        End Property

        ''' <summary>
        ''' Filters ProductCode, a separate column from ProductId.
        ''' </summary>
        Public Sub SetProductCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductCode", DbType.String, value, arithOperator, "Product Code" & arithOperator & " " & description, FieldNames.ProductCode)
        End Sub

        Public Property ProductCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProductCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "ProductCode", DbType.String, value, arithOperator, "Product Code " & arithOperator & " " & Convert.ToString(value), FieldNames.ProductCode)
            End Set
        End Property

        ''' <summary>
        ''' String filter on ProductDescription.
        ''' </summary>
        Public Sub SetProductDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductDescription", DbType.String, value, arithOperator, "Product Description" & arithOperator & " " & description, FieldNames.ProductDescription)
        End Sub

        Public Property ProductDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProductDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "ProductDescription", DbType.String, value, arithOperator, "Product Description " & arithOperator & " " & Convert.ToString(value), FieldNames.ProductDescription)
            End Set
        End Property

        ''' <summary>
        ''' Decimal filters follow the same pattern. SetQuantity(10, "ten", "&gt;") gives
        ''' "Quantity&gt; ten".
        ''' </summary>
        Public Sub SetQuantity(value As Decimal, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "Quantity", DbType.Decimal, value, arithOperator, "Quantity" & arithOperator & " " & description, FieldNames.Quantity)
        End Sub

        ''' <summary>
        ''' Falls back to Decimal.Zero. Convert.ToString(Decimal) uses the current culture, so 12.5
        ''' may appear as "12,5" in the description.
        ''' </summary>
        Public Property Quantity(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, "Quantity", Decimal.Zero)
            End Get
            Set(value As Decimal)
                SetFilter(ViewTableName, "Quantity", DbType.Decimal, value, arithOperator, "Quantity " & arithOperator & " " & Convert.ToString(value), FieldNames.Quantity)
            End Set
        End Property

        ''' <summary>
        ''' Decimal filter on Weight with the caller's description.
        ''' </summary>
        Public Sub SetWeight(value As Decimal, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "Weight", DbType.Decimal, value, arithOperator, "Weight" & arithOperator & " " & description, FieldNames.Weight)
        End Sub

        ''' <summary>
        ''' Falls back to Decimal.Zero, and the description is culture-formatted from the value.
        ''' </summary>
        Public Property Weight(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, "Weight", Decimal.Zero)
            End Get
            Set(value As Decimal)
                SetFilter(ViewTableName, "Weight", DbType.Decimal, value, arithOperator, "Weight " & arithOperator & " " & Convert.ToString(value), FieldNames.Weight)
            End Set
        End Property

        ''' <summary>
        ''' Decimal filter on Income.
        ''' </summary>
        Public Sub SetIncome(value As Decimal, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "Income", DbType.Decimal, value, arithOperator, "Income" & arithOperator & " " & description, FieldNames.Income)
        End Sub

        ''' <summary>
        ''' The getter ignores arithOperator and returns the stored Income value or zero.
        ''' </summary>
        Public Property Income(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, "Income", Decimal.Zero)
            End Get
            Set(value As Decimal)
                SetFilter(ViewTableName, "Income", DbType.Decimal, value, arithOperator, "Income " & arithOperator & " " & Convert.ToString(value), FieldNames.Income)
            End Set
        End Property

        ''' <summary>
        ''' Decimal filter on Deductions with the caller's text.
        ''' </summary>
        Public Sub SetDeductions(value As Decimal, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "Deductions", DbType.Decimal, value, arithOperator, "Deductions" & arithOperator & " " & description, FieldNames.Deductions)
        End Sub

        ''' <summary>
        ''' Falls back to zero. The description is built from the value, for example "Deductions
        ''' &lt; 100".
        ''' </summary>
        Public Property Deductions(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, "Deductions", Decimal.Zero)
            End Get
            Set(value As Decimal)
                SetFilter(ViewTableName, "Deductions", DbType.Decimal, value, arithOperator, "Deductions " & arithOperator & " " & Convert.ToString(value), FieldNames.Deductions)
            End Set
        End Property

        ''' <summary>
        ''' Decimal filter on the TotalPayment column.
        ''' </summary>
        Public Sub SetTotalPayment(value As Decimal, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "TotalPayment", DbType.Decimal, value, arithOperator, "Total Payment" & arithOperator & " " & description, FieldNames.TotalPayment)
        End Sub

        ''' <summary>
        ''' Falls back to Decimal.Zero; the setter records the operator and a value-based
        ''' description.
        ''' </summary>
        Public Property TotalPayment(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, "TotalPayment", Decimal.Zero)
            End Get
            Set(value As Decimal)
                SetFilter(ViewTableName, "TotalPayment", DbType.Decimal, value, arithOperator, "Total Payment " & arithOperator & " " & Convert.ToString(value), FieldNames.TotalPayment)
            End Set
        End Property

        ''' <summary>
        ''' String filter on SupplierDescription, separate from SupplierCode.
        ''' </summary>
        Public Sub SetSupplierDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierDescription", DbType.String, value, arithOperator, "Supplier Description" & arithOperator & " " & description, FieldNames.SupplierDescription)
        End Sub

        ''' <summary>
        ''' Falls back to String.Empty; a Nothing value gives a description that ends with the
        ''' operator and a space.
        ''' </summary>
        Public Property SupplierDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "SupplierDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "SupplierDescription", DbType.String, value, arithOperator, "Supplier Description " & arithOperator & " " & Convert.ToString(value), FieldNames.SupplierDescription)
            End Set
        End Property

        ''' <summary>
        ''' String filter on GradeCode, independent of the GradeId slot.
        ''' </summary>
        Public Sub SetGradeCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "GradeCode", DbType.String, value, arithOperator, "Grade Code" & arithOperator & " " & description, FieldNames.GradeCode)
        End Sub

        Public Property GradeCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "GradeCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "GradeCode", DbType.String, value, arithOperator, "Grade Code " & arithOperator & " " & Convert.ToString(value), FieldNames.GradeCode)
            End Set
        End Property

        ''' <summary>
        ''' String filter on GradeDescription.
        ''' </summary>
        Public Sub SetGradeDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "GradeDescription", DbType.String, value, arithOperator, "Grade Description" & arithOperator & " " & description, FieldNames.GradeDescription)
        End Sub

        Public Property GradeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "GradeDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "GradeDescription", DbType.String, value, arithOperator, "Grade Description " & arithOperator & " " & Convert.ToString(value), FieldNames.GradeDescription)
            End Set
        End Property

        ''' <summary>
        ''' Single grade id with the caller's description. SetGradeId(3, "Class A") gives "Grade=
        ''' Class A".
        ''' </summary>
        Public Sub SetGradeId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "GradeId", DbType.Int32, value, arithOperator, "Grade" & arithOperator & " " & description, FieldNames.GradeId)
        End Sub

        ''' <summary>
        ''' The getter falls back to 0 and ignores arithOperator. The setter writes "Grade = 3" from
        ''' the value.
        ''' </summary>
        Public Property GradeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "GradeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "GradeId", DbType.Int32, value, arithOperator, "Grade " & arithOperator & " " & Convert.ToString(value), FieldNames.GradeId)
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing while mSysArgs is unset. Otherwise each read builds a new Grade and
        ''' fetches the combo rows again.
        ''' </summary>
        Public ReadOnly Property Grade_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                Else
                    Return New Grade(mSysArgs).FetchListForComboControl()
                End If
            End Get
        End Property

        ''' <summary>
        ''' GradeId slot viewed as a new list. It is empty with no parameter, holds copied items for
        ''' an IList value, and wraps a single id such as 3 as {3}. The setter applies "=" without a
        ''' description or FieldNames name.
        ''' </summary>
        Public Property GradeIds As List(Of Object)
            Get
                Dim param As FilterParameter = GetFilterParameter(ViewTableName, "GradeId")
                If param Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim ids As New List(Of Object)
                    If TypeOf param.FieldValue Is IList Then
                        For Each id As Object In CType(param.FieldValue, IList)
                            ids.Add(id)
                        Next
                    Else
                        ids.Add(param.FieldValue)
                    End If
                    Return ids
                End If
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "GradeId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Multi-grade filter. Codes {"A","B"} give "Grade = (A, B)", and Nothing or empty codes
        ''' leave the description blank while the values are still set.
        ''' </summary>
        Public Sub SetGradeIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String

            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                If Len(description) > 0 Then description = "Grade = " & "(" & description & ")"
            Else
                description = String.Empty
            End If
            SetFilter(ViewTableName, "GradeId", DbType.Int32, values, "=", description, FieldNames.GradeId)
        End Sub

        ''' <summary>
        ''' Parameter names passed as the last SetFilter argument. Each value matches the literal
        ''' column key in the corresponding call, for example "ProductGroupID" with a capital D, so
        ''' renaming only one of the two would make them differ.
        ''' </summary>
        Public Class FieldNames
            Public Const PaymentRunId As String = "PaymentRunID"
            Public Const SupplierId As String = "SupplierId"
            Public Const EntityId As String = "EntityId"
            Public Const SupplierModuleId As String = "SupplierModuleId"
            Public Const ProduceId As String = "ProduceId"
            Public Const VarietyId As String = "VarietyId"
            Public Const ProductGroupId As String = "ProductGroupID"
            Public Const ProductId As String = "ProductId"
            Public Const PaymentRunNumber As String = "PaymentRunNumber"
            Public Const InvoiceDate As String = "InvoiceDate"
            Public Const SupplierCode As String = "SupplierCode"
            Public Const SupplierModuleCode As String = "SupplierModuleCode"
            Public Const ProduceCode As String = "ProduceCode"
            Public Const VarietyCode As String = "VarietyCode"
            Public Const VarietyDescription As String = "VarietyDescription"
            Public Const ProductGroupCode As String = "ProductGroupCode"
            Public Const ProductGroupDescription As String = "ProductGroupDescription"
            Public Const ProductCode As String = "ProductCode"
            Public Const ProductDescription As String = "ProductDescription"
            Public Const Quantity As String = "Quantity"
            Public Const Weight As String = "Weight"
            Public Const Income As String = "Income"
            Public Const Deductions As String = "Deductions"
            Public Const TotalPayment As String = "TotalPayment"
            Public Const SupplierDescription As String = "SupplierDescription"
            Public Const GradeCode As String = "GradeCode"
            Public Const GradeDescription As String = "GradeDescription"
            Public Const GradeId As String = "GradeId"
        End Class

    End Class

#Region " INVOICE REPORT "

    Partial Public Class InvoiceReportCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Column filters in this class are keyed by this view name instead of the one used by the
        ''' product breakdown criteria.
        ''' </summary>
        Public Const ViewTableName As String = "vw_InvoiceReport"

        ''' <summary>
        ''' Parameterless constructor for building invoice criteria from scratch through the
        ''' setters.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Loads the state of an existing FilterArguments via LoadFromBaseArgs, so criteria
        ''' collected through the general type can be reused as invoice report criteria.
        ''' </summary>
        Public Sub New(args As FilterArguments)
            MyBase.LoadFromBaseArgs(args)
        End Sub

        ''' <summary>
        ''' Ordinary auto-property, not written through SetFilter, so it is not one of the view's
        ''' column filters.
        ''' </summary>
        Public Property SummaryOnly As Boolean

        ''' <summary>
        ''' String filter on InvoiceNumber. It passes the literal "InvoiceNumber" as the parameter
        ''' name, and SetInvoiceNumber("INV1", "INV1") gives "Invoice Number= INV1".
        ''' </summary>
        Public Sub SetInvoiceNumber(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "InvoiceNumber", DbType.String, value, arithOperator, "Invoice Number" & arithOperator & " " & description, "InvoiceNumber")
        End Sub

    End Class
#End Region


End Class
