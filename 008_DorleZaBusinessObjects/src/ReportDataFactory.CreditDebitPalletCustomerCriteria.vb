' Builds the filter criteria for a credit/debit pallet report. Column-name constants serve as
' keys, and typed members read and write filter parameters through the shared helpers (SetFilter,
' GetFilterValue, SetDateRange, SetDynamicFilter), all keyed by ViewTableName plus a field name.
' Each setter also records a readable display text beside the value. Customer, despatch and order
' IDs can be set singly or as multi-select lists, dates can hold single values, from/to bounds or
' a dynamic parameter type, and combo data sources are fetched through mSysArgs. Two small classes
' of plain public fields carry criteria for other reports without any filter machinery.
Imports System.Linq
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces

Imports Torvovia.Core

Partial Public Class ReportDataFactory
    Implements IReportDataFactory


#Region " CreditDebitPalletReportCriteriaArguments "

    Partial Public Class CreditDebitPalletReportCriteriaArguments
        Inherits FilterArguments


        ''' <summary>
        ''' Column names used as filter keys; the string value, not the member name, is what reaches
        ''' the filter, so CustomerId stores under "CustomerID" and PoNumber under "PONumber".
        ''' </summary>
        Public Class FieldNames

            Public Const CreditDebitRef As String = "CreditDebitRef"
            Public Const CreditDebitDate As String = "CreditDebitDate"
            Public Const CreditDebitType As String = "CreditDebitType"
            Public Const PalletNumber As String = "PalletNumber"
            Public Const VarietyId As String = "VarietyId"
            Public Const VarietyCode As String = "VarietyCode"
            Public Const VarietyDescription As String = "VarietyDescription"
            Public Const ProductSizeCode As String = "ProductSizeCode"
            Public Const ProductSizeId As String = "ProductSizeId"
            Public Const ProductSizeDescription As String = "ProductSizeDescription"
            Public Const GradeId As String = "GradeId"
            Public Const GradeCode As String = "GradeCode"
            Public Const GradeDescription As String = "GradeDescription"
            Public Const ProductId As String = "ProductId"
            Public Const ProductCode As String = "ProductCode"
            Public Const ProductDescription As String = "ProductDescription"
            Public Const HandlingUnitId As String = "HandlingUnitId"
            Public Const HandlingUnitCode As String = "HandlingUnitCode"
            Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
            Public Const Rate As String = "Rate"
            Public Const Quantity As String = "Quantity"
            Public Const CustomerId As String = "CustomerID"
            Public Const CustomerCode As String = "CustomerCode"
            Public Const CustomerDescription As String = "CustomerDescription"
            Public Const DespatchId As String = "DespatchID"
            Public Const DespatchRef As String = "DespatchRef"
            Public Const DespatchDate As String = "DespatchDate"
            Public Const OrderId As String = "OrderID"
            Public Const OrderNumber As String = "OrderNumber"
            Public Const PoNumber As String = "PONumber"
            Public Const OrderDate As String = "OrderDate"
            Public Const Total As String = "Total"

        End Class

        ''' <summary>
        ''' Supplies the rows for a customer picker; a new Customer is built on every read, so
        ''' nothing is cached between calls.
        ''' </summary>
        Public ReadOnly Property Customer_DataSource As DataTable
            Get
                ' Without mSysArgs no business object can be created, so the picker gets Nothing
                ' instead of an exception.
                If mSysArgs Is Nothing Then
                    Return Nothing
                Else
                    Return New Customer(mSysArgs).FetchListForComboControl
                End If
            End Get
        End Property
        ''' <summary>
        ''' Multi-select view of the customer filter that always yields a fresh list: no parameter
        ''' gives an empty list, a stored IList is copied item by item, and a single stored value
        ''' such as 7 becomes {7}. Editing the returned list does not change the filter; assign it
        ''' back through the setter.
        ''' </summary>
        Public Property CustomerIds() As List(Of Object)
            Get
                Dim vParam As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.CustomerId)
                If vParam Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim vList As New List(Of Object)
                    ' The same key may hold a scalar (from SetCustomerCode-style single setters
                    ' elsewhere) or a list, so both shapes are accepted.
                    If TypeOf vParam.FieldValue Is IList Then
                        For Each item In CType(vParam.FieldValue, IList)
                            vList.Add(item)
                        Next
                    Else
                        vList.Add(vParam.FieldValue)
                    End If
                    Return vList
                End If
            End Get
            Set(ByVal value As List(Of Object))
                ' Stores the list with "=" but no display text, unlike SetCustomerIds, so a
                ' summary built from display texts shows nothing for this filter.
                SetFilter(ViewTableName, FieldNames.CustomerId, DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Stores the ID list and builds the display text from the parallel codes list, which is
        ''' used for display only; codes {"A","B"} give "Customer = (A, B)", an empty codes list
        ''' leaves the text empty, and Nothing gives String.Empty.
        ''' </summary>
        Public Sub SetCustomerIds(values As List(Of Object), codes As List(Of Object))
            Dim vDisplayText As String
            If codes IsNot Nothing Then
                ' The cast sends the list to the IEnumerable overload of String.Join so each
                ' element's text is joined.
                vDisplayText = String.Join(", ", CType(codes, IEnumerable(Of Object)))
                If Len(vDisplayText) > 0 Then
                    vDisplayText = "Customer = (" & vDisplayText & ")"
                End If
            Else
                vDisplayText = String.Empty
            End If
            SetFilter(ViewTableName, FieldNames.CustomerId, DbType.Int32, values, "=", vDisplayText, FieldNames.CustomerId)
        End Sub
        ''' <summary>
        ''' Display text is built from the description argument, not the value, with no space before
        ''' the operator: value "C01", description "Cust One" and "=" give "Customer Code= Cust
        ''' One".
        ''' </summary>
        Public Sub SetCustomerCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.CustomerCode, DbType.AnsiString, value, arithOperator, "Customer Code" & arithOperator & " " & description, FieldNames.CustomerCode)
        End Sub
        ''' <summary>
        ''' The operator argument only affects the setter; the getter ignores it and returns the
        ''' stored value or String.Empty. The setter's text uses the value itself, for example
        ''' "Customer Code = C01", and Convert.ToString turns Nothing into an empty string.
        ''' </summary>
        Public Property CustomerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, FieldNames.CustomerCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.CustomerCode, DbType.AnsiString, value, arithOperator, "Customer Code " & arithOperator & " " & Convert.ToString(value), FieldNames.CustomerCode)
            End Set
        End Property
        ''' <summary>
        ''' Same pattern as SetCustomerCode: the description, not the value, goes into the display
        ''' text.
        ''' </summary>
        Public Sub SetCustomerDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.CustomerDescription, DbType.AnsiString, value, arithOperator, "Customer Description" & arithOperator & " " & description, FieldNames.CustomerDescription)
        End Sub
        ''' <summary>
        ''' Getter returns String.Empty when no description filter exists; the operator is used only
        ''' when setting.
        ''' </summary>
        Public Property CustomerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, FieldNames.CustomerDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.CustomerDescription, DbType.AnsiString, value, arithOperator, "Customer Description " & arithOperator & " " & Convert.ToString(value), FieldNames.CustomerDescription)
            End Set
        End Property
        ''' <summary>
        ''' Single-despatch filter as Int32 under the same "DespatchID" key that DespatchIds and
        ''' SetDespatchIds write to.
        ''' </summary>
        Public Sub SetDespatchId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.DespatchId, DbType.Int32, value, arithOperator, "Despatch" & arithOperator & " " & description, FieldNames.DespatchId)
        End Sub
        ''' <summary>
        ''' Returns 0 when no despatch filter is stored, so a caller cannot tell an absent filter
        ''' from a stored 0.
        ''' </summary>
        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(ViewTableName, FieldNames.DespatchId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, FieldNames.DespatchId, DbType.Int32, value, arithOperator, "Despatch " & arithOperator & " " & Convert.ToString(value), FieldNames.DespatchId)
            End Set
        End Property
        ''' <summary>
        ''' Despatch picker rows, built the same way as Customer_DataSource and returning Nothing
        ''' without mSysArgs.
        ''' </summary>
        Public ReadOnly Property Despatch_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                Else
                    Return New Despatch(mSysArgs).FetchListForComboControl
                End If
            End Get
        End Property
        ''' <summary>
        ''' Same normalisation as CustomerIds: missing gives an empty list, an IList is copied, and
        ''' a scalar becomes a one-item list.
        ''' </summary>
        Public Property DespatchIds() As List(Of Object)
            Get
                Dim vParam As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.DespatchId)
                If vParam Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim vList As New List(Of Object)
                    If TypeOf vParam.FieldValue Is IList Then
                        For Each item In CType(vParam.FieldValue, IList)
                            vList.Add(item)
                        Next
                    Else
                        vList.Add(vParam.FieldValue)
                    End If
                    Return vList
                End If
            End Get
            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, FieldNames.DespatchId, DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Codes {"D1"} give the text "Despatch = (D1)"; the values list is stored whatever the
        ''' codes contain.
        ''' </summary>
        Public Sub SetDespatchIds(values As List(Of Object), codes As List(Of Object))
            Dim vDisplayText As String
            If codes IsNot Nothing Then
                vDisplayText = String.Join(", ", CType(codes, IEnumerable(Of Object)))
                If Len(vDisplayText) > 0 Then
                    vDisplayText = "Despatch = (" & vDisplayText & ")"
                End If
            Else
                vDisplayText = String.Empty
            End If
            SetFilter(ViewTableName, FieldNames.DespatchId, DbType.Int32, values, "=", vDisplayText, FieldNames.DespatchId)
        End Sub
        ''' <summary>
        ''' String filter on the despatch reference; text uses description, for example "Despatch
        ''' Ref= Ref 12".
        ''' </summary>
        Public Sub SetDespatchRef(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.DespatchRef, DbType.AnsiString, value, arithOperator, "Despatch Ref" & arithOperator & " " & description, FieldNames.DespatchRef)
        End Sub
        Public Property DespatchRef(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, FieldNames.DespatchRef, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.DespatchRef, DbType.AnsiString, value, arithOperator, "Despatch Ref " & arithOperator & " " & Convert.ToString(value), FieldNames.DespatchRef)
            End Set
        End Property
        Public Sub SetDespatchDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.DespatchDate, DbType.DateTime, value, arithOperator, "Despatch Date" & arithOperator & " " & description, FieldNames.DespatchDate)
        End Sub
        ''' <summary>
        ''' Plain despatch-date filter; its getter falls back to Date.MinValue, whereas the From/To
        ''' bound getters below fall back to Constants.EmptyDateValue.
        ''' </summary>
        Public Property DespatchDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(ViewTableName, FieldNames.DespatchDate, Date.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(ViewTableName, FieldNames.DespatchDate, DbType.DateTime, value, arithOperator, "Despatch Date " & arithOperator & " " & Convert.ToString(value), FieldNames.DespatchDate)
            End Set
        End Property
        ''' <summary>
        ''' Tells callers whether the despatch date is driven by a dynamic parameter rather than
        ''' fixed values.
        ''' </summary>
        Public Function HasDynamicDespatchDate() As Boolean
            Return HasDynamicParameter(ViewTableName, FieldNames.DespatchDate)
        End Function
        ''' <summary>
        ''' Getter returns String.Empty when no dynamic parameter exists; the setter records the
        ''' given type ID as a DateTime dynamic filter on the despatch date.
        ''' </summary>
        Public Property DespatchDateDynamicParameterTypeID As String
            ''' <summary>
            ''' Returns the dynamic parameter ID
            ''' </summary>
            Get
                Dim vDynamicParameter As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, FieldNames.DespatchDate)
                If vDynamicParameter Is Nothing Then
                    Return String.Empty
                Else
                    Return vDynamicParameter.DynamicParameterTypeID
                End If
            End Get
            Set(ByVal value As String)
                SetDynamicFilter(ViewTableName, FieldNames.DespatchDate, System.Data.DbType.DateTime, value, FieldNames.DespatchDate)
            End Set
        End Property
        ''' <summary>
        ''' Sets both bounds in one call with texts such as "Despatch Date &gt;= " plus the from
        ''' date; ToShortDateString uses the current culture, so the text format varies by locale.
        ''' </summary>
        Public Sub SetDespatchDateDateRange(ByVal fromDate As System.DateTime, ByVal toDate As System.DateTime)
            SetDateRange(ViewTableName, FieldNames.DespatchDate, fromDate, toDate, "Despatch Date >= " & fromDate.ToShortDateString, "Despatch Date <= " & toDate.ToShortDateString)
        End Sub
        ''' <summary>
        ''' Lower bound stored under the parameter name from GetFromParameterName, so it is read and
        ''' written apart from the plain DespatchDate value and from ToDespatchDate.
        ''' </summary>
        Public Property FromDespatchDate() As DateTime
            Get
                Return GetFilterValue(ViewTableName, FieldNames.DespatchDate, GetFromParameterName(FieldNames.DespatchDate), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(ViewTableName, FieldNames.DespatchDate, DbType.DateTime, value, ">=", "Despatch Date >= " & value.ToShortDateString, GetFromParameterName(FieldNames.DespatchDate))
            End Set
        End Property
        ''' <summary>
        ''' Upper bound mirrors FromDespatchDate using GetToParameterName and "&lt;=".
        ''' </summary>
        Public Property ToDespatchDate() As DateTime
            Get
                Return GetFilterValue(ViewTableName, FieldNames.DespatchDate, GetToParameterName(FieldNames.DespatchDate), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(ViewTableName, FieldNames.DespatchDate, DbType.DateTime, value, "<=", "Despatch Date <= " & value.ToShortDateString, GetToParameterName(FieldNames.DespatchDate))
            End Set
        End Property
        ''' <summary>
        ''' Single-order filter as Int32 under "OrderID", the key also used by OrderIds and
        ''' SetOrderIds.
        ''' </summary>
        Public Sub SetOrderId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.OrderId, DbType.Int32, value, arithOperator, "Order" & arithOperator & " " & description, FieldNames.OrderId)
        End Sub
        ''' <summary>
        ''' Getter returns 0 when no order filter exists; the operator argument is used only by the
        ''' setter.
        ''' </summary>
        Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(ViewTableName, FieldNames.OrderId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, FieldNames.OrderId, DbType.Int32, value, arithOperator, "Order " & arithOperator & " " & Convert.ToString(value), FieldNames.OrderId)
            End Set
        End Property
        ''' <summary>
        ''' Order picker rows, created through a new Order each read; Nothing without mSysArgs.
        ''' </summary>
        Public ReadOnly Property Order_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                Else
                    Return New Order(mSysArgs).FetchListForComboControl
                End If
            End Get
        End Property
        ''' <summary>
        ''' Same normalisation as CustomerIds: missing gives an empty list, an IList is copied, and
        ''' a scalar such as 12 becomes {12}.
        ''' </summary>
        Public Property OrderIds() As List(Of Object)
            Get
                Dim vParam As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.OrderId)
                If vParam Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim vList As New List(Of Object)
                    If TypeOf vParam.FieldValue Is IList Then
                        For Each item In CType(vParam.FieldValue, IList)
                            vList.Add(item)
                        Next
                    Else
                        vList.Add(vParam.FieldValue)
                    End If
                    Return vList
                End If
            End Get
            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, FieldNames.OrderId, DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Codes {"O1","O2"} produce "Order = (O1, O2)"; with codes Nothing the text is
        ''' String.Empty.
        ''' </summary>
        Public Sub SetOrderIds(values As List(Of Object), codes As List(Of Object))
            Dim vDisplayText As String
            If codes IsNot Nothing Then
                vDisplayText = String.Join(", ", CType(codes, IEnumerable(Of Object)))
                If Len(vDisplayText) > 0 Then
                    vDisplayText = "Order = (" & vDisplayText & ")"
                End If
            Else
                vDisplayText = String.Empty
            End If
            SetFilter(ViewTableName, FieldNames.OrderId, DbType.Int32, values, "=", vDisplayText, FieldNames.OrderId)
        End Sub
        ''' <summary>
        ''' String filter on the order number; text uses description, for example "Order Number=
        ''' 1001".
        ''' </summary>
        Public Sub SetOrderNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.OrderNumber, DbType.AnsiString, value, arithOperator, "Order Number" & arithOperator & " " & description, FieldNames.OrderNumber)
        End Sub
        Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, FieldNames.OrderNumber, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.OrderNumber, DbType.AnsiString, value, arithOperator, "Order Number " & arithOperator & " " & Convert.ToString(value), FieldNames.OrderNumber)
            End Set
        End Property
        ''' <summary>
        ''' Display text begins "PONumber" with no space, for example "PONumber= P-9".
        ''' </summary>
        Public Sub SetPoNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.PoNumber, DbType.AnsiString, value, arithOperator, "PONumber" & arithOperator & " " & description, FieldNames.PoNumber)
        End Sub
        Public Property PoNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, FieldNames.PoNumber, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.PoNumber, DbType.AnsiString, value, arithOperator, "PONumber " & arithOperator & " " & Convert.ToString(value), FieldNames.PoNumber)
            End Set
        End Property
        Public Sub SetOrderDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.OrderDate, DbType.DateTime, value, arithOperator, "Order Date" & arithOperator & " " & description, FieldNames.OrderDate)
        End Sub
        ''' <summary>
        ''' Plain order-date filter; its getter falls back to Date.MinValue.
        ''' </summary>
        Public Property OrderDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(ViewTableName, FieldNames.OrderDate, Date.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(ViewTableName, FieldNames.OrderDate, DbType.DateTime, value, arithOperator, "Order Date " & arithOperator & " " & Convert.ToString(value), FieldNames.OrderDate)
            End Set
        End Property
        ''' <summary>
        ''' True when the order date is held as a dynamic parameter.
        ''' </summary>
        Public Function HasDynamicOrderDate() As Boolean
            Return HasDynamicParameter(ViewTableName, FieldNames.OrderDate)
        End Function
        ''' <summary>
        ''' Empty string when no dynamic parameter exists for the order date; setting records the
        ''' type ID as a DateTime dynamic filter.
        ''' </summary>
        Public Property OrderDateDynamicParameterTypeID As String
            ''' <summary>
            ''' Returns the dynamic parameter ID
            ''' </summary>
            Get
                Dim vDynamicParameter As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, FieldNames.OrderDate)
                If vDynamicParameter Is Nothing Then
                    Return String.Empty
                Else
                    Return vDynamicParameter.DynamicParameterTypeID
                End If
            End Get
            Set(ByVal value As String)
                SetDynamicFilter(ViewTableName, FieldNames.OrderDate, System.Data.DbType.DateTime, value, FieldNames.OrderDate)
            End Set
        End Property
        ''' <summary>
        ''' Writes both order-date bounds at once, with culture-formatted short dates in the two
        ''' display texts.
        ''' </summary>
        Public Sub SetOrderDateDateRange(ByVal fromDate As System.DateTime, ByVal toDate As System.DateTime)
            SetDateRange(ViewTableName, FieldNames.OrderDate, fromDate, toDate, "Order Date >= " & fromDate.ToShortDateString, "Order Date <= " & toDate.ToShortDateString)
        End Sub
        ''' <summary>
        ''' Order-date lower bound under its own from-parameter name; returns
        ''' Constants.EmptyDateValue when not set.
        ''' </summary>
        Public Property FromOrderDate() As DateTime
            Get
                Return GetFilterValue(ViewTableName, FieldNames.OrderDate, GetFromParameterName(FieldNames.OrderDate), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(ViewTableName, FieldNames.OrderDate, DbType.DateTime, value, ">=", "Order Date >= " & value.ToShortDateString, GetFromParameterName(FieldNames.OrderDate))
            End Set
        End Property
        ''' <summary>
        ''' Order-date upper bound under its own to-parameter name with "&lt;="; returns
        ''' Constants.EmptyDateValue when not set.
        ''' </summary>
        Public Property ToOrderDate() As DateTime
            Get
                Return GetFilterValue(ViewTableName, FieldNames.OrderDate, GetToParameterName(FieldNames.OrderDate), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(ViewTableName, FieldNames.OrderDate, DbType.DateTime, value, "<=", "Order Date <= " & value.ToShortDateString, GetToParameterName(FieldNames.OrderDate))
            End Set
        End Property
        ''' <summary>
        ''' Decimal filter on the total; text uses description, for example value 100, description
        ''' "100.00" and "&gt;" give "Total&gt; 100.00".
        ''' </summary>
        Public Sub SetTotal(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.Total, DbType.Decimal, value, arithOperator, "Total" & arithOperator & " " & description, FieldNames.Total)
        End Sub
        ''' <summary>
        ''' Getter returns 0D when absent, so a stored total of 0 reads the same as no filter.
        ''' </summary>
        Public Property Total(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(ViewTableName, FieldNames.Total, 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, FieldNames.Total, DbType.Decimal, value, arithOperator, "Total " & arithOperator & " " & Convert.ToString(value), FieldNames.Total)
            End Set
        End Property


    End Class

#End Region
    ''' <summary>
    ''' Return a criteria object for ReceiptReport report
    ''' </summary>
    Public Class ReceiptReportCriteriaArguments

        ''' <summary>
        ''' Plain public fields; none are stored through the filter helpers, so callers read and
        ''' assign them directly.
        ''' </summary>
        Public InwardsReceiptId As Integer
        Public FromReceieptedDate As DateTime
        Public ToReceieptedDate As DateTime
        ''' <summary>
        ''' The three YesNoAnyState fields each take a value from that enumeration from
        ''' Torvovia.Core.Data.
        ''' </summary>
        Public ChargableFreight As Torvovia.Core.Data.YesNoAnyState
        Public ConsignmentRequiresUpdate As Torvovia.Core.Data.YesNoAnyState
        Public Consigned As Torvovia.Core.Data.YesNoAnyState

    End Class
    ''' <summary>
    ''' Return a criteria object for ContactPackingInvoice report
    ''' </summary>
    Public Class ContractPackingInvoiceReportCriteriaArguments
        ''' <summary>
        ''' The only criterion for this report, held as a plain public field.
        ''' </summary>
        Public PackrunId As Integer
    End Class
End Class
