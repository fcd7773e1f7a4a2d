Imports System.Windows.Forms
Imports DorleZa.BusinessObjects.ReportDataFactory
Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports DorleZa.Models.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class ReportDataFactory
    Implements Torvovia.Core.IReportDataFactory
#Region "Class Declarations"
#Region "Arguments"

    Partial Public Class OrderMarshallingReportCriteriaArguments
        Inherits FilterArguments

#Region "Methods"
#Region "Order Line Deleted Date"

        Public Sub SetOrderLineDeletedDate(value As Date, description As String, Optional arithOperator As String = "=")
            ' The label has no space before the operator: description "last week" with ">=" reads
            ' "Order Line Deleted Date>= last week". The property setter below puts a space on
            ' both sides.
            SetFilter(ViewTableName, "OrderLineDeletedDate", DbType.DateTime, value, arithOperator, "Order Line Deleted Date" & arithOperator & " " & description, FieldNames.OrderLineDeletedDate)
        End Sub

        ''' <summary>
        ''' The getter ignores arithOperator. The lookup is by view and column only, so
        ''' OrderLineDeletedDate("&gt;=") and OrderLineDeletedDate() read the same entry.
        ''' </summary>
        Public Property OrderLineDeletedDate(Optional arithOperator As String = "=") As Date
            Get
                ' If the default is returned, Nothing converts to Date.MinValue for the Date
                ' result. The From and To getters default to Constants.EmptyDateValue instead, so
                ' test each against its own empty value.
                Return GetFilterValue(Of Date)(ViewTableName, "OrderLineDeletedDate", Nothing)
            End Get
            Set(value As Date)
                ' Convert.ToString prints the full date and time in the current culture, while the
                ' From and To setters print only the short date.
                SetFilter(ViewTableName, FieldNames.OrderLineDeletedDate, DbType.DateTime, value, arithOperator, "Order Line Deleted Date " & arithOperator & " " & Convert.ToString(value), FieldNames.OrderLineDeletedDate)
            End Set
        End Property

        Public Function HasDynamicOrderLineDeletedDate() As Boolean
            Return HasDynamicParameter(ViewTableName, FieldNames.OrderLineDeletedDate)
        End Function

        Public Property OrderLineDeletedDateDynamicParameterTypeID() As String
            Get
                ' Returns String.Empty when no dynamic filter is stored for this column, so an
                ' empty ID means no dynamic filter is set.
                Dim dateRangeParameter As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "OrderLineDeletedDate")

                If (dateRangeParameter Is Nothing) Then
                    Return String.Empty
                Else
                    Return dateRangeParameter.DynamicParameterTypeID
                End If
            End Get
            Set(value As String)
                ' Stores the dynamic type ID against the column; HasDynamicOrderLineDeletedDate
                ' reports whether one is present.
                SetDynamicFilter(ViewTableName, FieldNames.OrderLineDeletedDate, DbType.DateTime, value, FieldNames.OrderLineDeletedDate)
            End Set
        End Property

        Public Sub SetOrderLineDeletedDateDateRange(fromDate As DateTime, toDate As DateTime)
            ' Both bounds are inclusive (>= and <=), and each bound gets its own description text.
            Me.SetDateRange(ViewTableName, "OrderLineDeletedDate", fromDate, toDate, "Order Line Deleted Date >= " & fromDate.ToShortDateString(), "Order Line Deleted Date <= " & toDate.ToShortDateString())
        End Sub

        Public Property FromOrderLineDeletedDate As Date
            Get
                ' The lower bound lives under its own parameter name from GetFromParameterName,
                ' apart from the upper bound and from the single-value filter on the same column.
                ' It reads as Constants.EmptyDateValue when unset.
                Return GetFilterValue(ViewTableName, "OrderLineDeletedDate", GetFromParameterName(FieldNames.OrderLineDeletedDate), Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                ' The operator is fixed at >=. The description keeps only the short date, while
                ' the value passed keeps its time of day.
                SetFilter(ViewTableName, "OrderLineDeletedDate", DbType.DateTime, value, ">=", "Order Line Deleted Date >= " & value.ToShortDateString, GetFromParameterName(FieldNames.OrderLineDeletedDate))
            End Set
        End Property

        Public Property ToOrderLineDeletedDate As Date
            Get
                ' Same pattern as the lower bound, stored under the name from GetToParameterName.
                Return GetFilterValue(ViewTableName, "OrderLineDeletedDate", GetToParameterName(FieldNames.OrderLineDeletedDate), Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                SetFilter(ViewTableName, "OrderLineDeletedDate", DbType.DateTime, value, "<=", "Order Line Deleted Date <= " & value.ToShortDateString, GetToParameterName(FieldNames.OrderLineDeletedDate))
            End Set
        End Property

#End Region
#Region "Customer Id"
        ''' <summary>
        ''' Sets the filter value for the Customer
        ''' </summary>
        ''' <param name="value">The filter value, an Integer, to match.</param>
        ''' <param name="description">The description of the filter value, a String.</param>
        ''' <param name="arithOperator">The arithmetic operator to apply to the filter, a String.</param>
        Public Sub SetCustomerId(value As Integer, description As String, Optional arithOperator As String = "=")
            ' The literal "CustomerID" must stay equal to FieldNames.CustomerId, which the getter
            ' and CustomerIds read. A different spelling could store the filter where they never
            ' look.
            SetFilter(ViewTableName, "CustomerID", DbType.Int32, value, arithOperator, "Customer" & arithOperator & " " & description, FieldNames.CustomerId)
        End Sub

        ''' <summary>
        ''' Filter the model on the Customer.
        ''' <ReportFilterOperators Operators = "EqualTo,GreaterThan,LessThan,NotEqualTo,GreaterThanOrEqualTo,LessThanOrEqualTo" Default = "EqualTo" />
        ''' </summary>
        ''' <param name="arithOperator">The comparison operator. One of either EqualTo, GreaterThan, LessThan, NotEqualTo, GreaterThanOrEqualTo, or LessThanOrEqualTo.</param>
        Public Property CustomerId(Optional arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no customer filter is set, so 0 cannot be told apart from a
                ' filter on customer 0.
                Return GetFilterValue(ViewTableName, FieldNames.CustomerId, 0)
            End Get
            Set(value As Integer)
                ' Unlike SetCustomerId, this passes no parameter name and builds its text from the
                ' raw ID, e.g. "Customer = 12" rather than the customer's description.
                SetFilter(ViewTableName, FieldNames.CustomerId, DbType.Int32, value, arithOperator, "Customer " & arithOperator & " " & Convert.ToString(value))
            End Set
        End Property

        ''' <summary>
        ''' Returns the data for the CustomerId lookup control.
        ''' </summary>
        Public ReadOnly Property Customer_DataSource As DataTable
            Get
                ' Without system arguments there is nothing to query, so the lookup gets Nothing
                ' and the bound control must accept a null data source. Each read builds a new
                ' Customer and fetches the list again.
                If (mSysArgs Is Nothing) Then
                    Return Nothing
                Else
                    Dim c As Customer
                    Dim l As DataTable

                    c = New Customer(mSysArgs)
                    l = c.FetchListForComboControl(Nothing)
                    Return l
                End If
            End Get
        End Property

        ''' <summary>
        ''' Filter the model on a list of CustomerIds.
        ''' </summary>
        Public Property CustomerIds As List(Of Object)
            Get
                Dim p As FilterParameter
                Dim a As New List(Of Object)

                ' CustomerIds reads the same filter entry as CustomerId. A single value set
                ' through CustomerId therefore comes back here as a one-item list; for example,
                ' CustomerId = 12 makes this return {12}.
                p = GetFilterParameter(ViewTableName, FieldNames.CustomerId)
                If (p Is Nothing) Then
                    ' With no customer filter the result is an empty list, never Nothing, so
                    ' callers can loop over it without a null check.
                    Return New List(Of Object)
                End If

                If (TypeOf (p.FieldValue) Is System.Collections.IList) Then
                    ' Items are copied into a new list, so changing the returned list never alters
                    ' the stored filter. Assign CustomerIds or call SetCustomerIds to change it.
                    For Each oValue As Object In CType(p.FieldValue, System.Collections.IList)
                        a.Add(oValue)
                    Next
                Else
                    a.Add(p.FieldValue)
                End If

                Return a
            End Get
            Set(value As List(Of Object))
                ' Assigning the list passes no description and no parameter name, unlike
                ' SetCustomerIds, which supplies both.
                SetFilter(ViewTableName, "CustomerID", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Only values reach the filter value; codes are used only to build the description.
        ''' Nothing checks that the two lists match in length or order. Codes {"ABC", "XYZ"} give
        ''' "Customer = (ABC, XYZ)", while Nothing or an empty codes list leaves the description
        ''' empty.
        ''' </summary>
        Public Sub SetCustomerIds(values As List(Of Object), codes As List(Of Object))
            Dim sCriteriaValues As String

            If (codes IsNot Nothing) Then
                sCriteriaValues = String.Join(", ", codes.ToArray)
                If (Len(sCriteriaValues) > 0) Then
                    sCriteriaValues = "Customer = (" & sCriteriaValues & ")"
                End If
            Else
                sCriteriaValues = String.Empty
            End If

            ' The field and the parameter name are both "CustomerID", the same key that CustomerId
            ' and CustomerIds read.
            SetFilter(ViewTableName, FieldNames.CustomerId, DbType.Int32, values, "=", sCriteriaValues, "CustomerID")
        End Sub

#End Region
#Region "Product Id"
        ''' <summary>
        ''' Sets the filter value for the Product
        ''' </summary>
        ''' <param name="value">The filter value, an Integer, to match.</param>
        ''' <param name="description">The description of the filter value, a String.</param>
        ''' <param name="arithOperator">The arithmetic operator to apply to the filter, a String.</param>
        Public Sub SetProductId(value As Integer, description As String, Optional arithOperator As String = "=")
            ' This view's column is spelled "ProductId", not with "ID" like the other ID columns.
            ' The literal and FieldNames.ProductId must match.
            SetFilter(ViewTableName, "ProductId", DbType.Int32, value, arithOperator, "Product" & arithOperator & " " & description, FieldNames.ProductId)
        End Sub

        ''' <summary>
        ''' Filter the model on the Product.
        ''' <ReportFilterOperators Operators = "EqualTo,GreaterThan,LessThan,NotEqualTo,GreaterThanOrEqualTo,LessThanOrEqualTo" Default = "EqualTo" />
        ''' </summary>
        ''' <param name="arithOperator">The comparison operator. One of either EqualTo, GreaterThan, LessThan, NotEqualTo, GreaterThanOrEqualTo, or LessThanOrEqualTo.</param>
        Public Property ProductId(Optional arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when unset, the same as for a filter on product 0.
                Return GetFilterValue(ViewTableName, FieldNames.ProductId, 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, FieldNames.ProductId, DbType.Int32, value, arithOperator, "Product " & arithOperator & " " & Convert.ToString(value))
            End Set
        End Property

        ''' <summary>
        ''' Returns the data for the ProductId lookup control.
        ''' </summary>
        Public ReadOnly Property Product_DataSource As DataTable
            Get
                ' Returns Nothing without system arguments; otherwise each read fetches the
                ' product list again.
                If (mSysArgs Is Nothing) Then
                    Return Nothing
                Else
                    Dim c As Product
                    Dim l As DataTable

                    c = New Product(mSysArgs)
                    l = c.FetchListForComboControl(Nothing)
                    Return l
                End If
            End Get
        End Property

        ''' <summary>
        ''' Filter the model on a list of ProductIds.
        ''' </summary>
        Public Property ProductIds As List(Of Object)
            Get
                Dim p As FilterParameter
                Dim a As New List(Of Object)

                ' Reads the same entry as ProductId, so a single value comes back as a one-item
                ' list.
                p = GetFilterParameter(ViewTableName, FieldNames.ProductId)
                If (p Is Nothing) Then
                    Return New List(Of Object)
                End If

                If (TypeOf (p.FieldValue) Is System.Collections.IList) Then
                    For Each oValue As Object In CType(p.FieldValue, System.Collections.IList)
                        a.Add(oValue)
                    Next
                Else
                    a.Add(p.FieldValue)
                End If

                Return a
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "ProductId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes only feed the "Product = (...)" description; values are the filter. Nothing or an
        ''' empty codes list leaves the description empty.
        ''' </summary>
        Public Sub SetProductIds(values As List(Of Object), codes As List(Of Object))
            Dim sCriteriaValues As String

            If (codes IsNot Nothing) Then
                sCriteriaValues = String.Join(", ", codes.ToArray)
                If (Len(sCriteriaValues) > 0) Then
                    sCriteriaValues = "Product = (" & sCriteriaValues & ")"
                End If
            Else
                sCriteriaValues = String.Empty
            End If

            SetFilter(ViewTableName, FieldNames.ProductId, DbType.Int32, values, "=", sCriteriaValues, FieldNames.ProductId)
        End Sub

#End Region
#Region "Order Type Id"
        ''' <summary>
        ''' Sets the filter value for the Order Type
        ''' </summary>
        ''' <param name="value">The filter value, an Integer, to match.</param>
        ''' <param name="description">The description of the filter value, a String.</param>
        ''' <param name="arithOperator">The arithmetic operator to apply to the filter, a String.</param>
        Public Sub SetOrderTypeId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "OrderTypeID", DbType.Int32, value, arithOperator, "Order Type" & arithOperator & " " & description, FieldNames.OrderTypeId)
        End Sub

        ''' <summary>
        ''' Filter the model on the Order Type.
        ''' <ReportFilterOperators Operators = "EqualTo,GreaterThan,LessThan,NotEqualTo,GreaterThanOrEqualTo,LessThanOrEqualTo" Default = "EqualTo" />
        ''' </summary>
        ''' <param name="arithOperator">The comparison operator. One of either EqualTo, GreaterThan, LessThan, NotEqualTo, GreaterThanOrEqualTo, or LessThanOrEqualTo.</param>
        Public Property OrderTypeId(Optional arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when unset, so 0 cannot be told apart from no order type filter.
                Return GetFilterValue(ViewTableName, FieldNames.OrderTypeId, 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, FieldNames.OrderTypeId, DbType.Int32, value, arithOperator, "Order Type " & arithOperator & " " & Convert.ToString(value))
            End Set
        End Property

        ''' <summary>
        ''' Returns the data for the OrderTypeId lookup control.
        ''' </summary>
        Public ReadOnly Property OrderType_DataSource As DataTable
            Get
                If (mSysArgs Is Nothing) Then
                    Return Nothing
                Else
                    Dim c As OrderType
                    Dim l As DataTable

                    c = New OrderType(mSysArgs)
                    l = c.FetchListForComboControl(Nothing)
                    Return l
                End If
            End Get
        End Property

        ''' <summary>
        ''' Filter the model on a list of OrderTypeIds.
        ''' </summary>
        Public Property OrderTypeIds As List(Of Object)
            Get
                Dim p As FilterParameter
                Dim a As New List(Of Object)

                ' Shares its entry with OrderTypeId; a scalar value is wrapped in a one-item list.
                p = GetFilterParameter(ViewTableName, FieldNames.OrderTypeId)
                If (p Is Nothing) Then
                    Return New List(Of Object)
                End If

                If (TypeOf (p.FieldValue) Is System.Collections.IList) Then
                    For Each oValue As Object In CType(p.FieldValue, System.Collections.IList)
                        a.Add(oValue)
                    Next
                Else
                    a.Add(p.FieldValue)
                End If

                Return a
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, FieldNames.OrderTypeId, DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes build only the "Order Type = (...)" description and are not checked against
        ''' values.
        ''' </summary>
        Public Sub SetOrderTypeIds(values As List(Of Object), codes As List(Of Object))
            Dim sCriteriaValues As String

            If (codes IsNot Nothing) Then
                sCriteriaValues = String.Join(", ", codes.ToArray)
                If (Len(sCriteriaValues) > 0) Then
                    sCriteriaValues = "Order Type = (" & sCriteriaValues & ")"
                End If
            Else
                sCriteriaValues = String.Empty
            End If

            SetFilter(ViewTableName, FieldNames.OrderTypeId, DbType.Int32, values, "=", sCriteriaValues, FieldNames.OrderTypeId)
        End Sub

#End Region
#Region "Order Status Id"
        ''' <summary>
        ''' Sets the filter value for the Order Status
        ''' </summary>
        ''' <param name="value">The filter value, an Integer, to match.</param>
        ''' <param name="description">The description of the filter value, a String.</param>
        ''' <param name="arithOperator">The arithmetic operator to apply to the filter, a String.</param>
        Public Sub SetOrderStatusId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.OrderStatusId, DbType.Int32, value, arithOperator, "Order Status" & arithOperator & " " & description, FieldNames.OrderStatusId)
        End Sub

        ''' <summary>
        ''' Filter the model on the Order Status.
        ''' <ReportFilterOperators Operators = "EqualTo,GreaterThan,LessThan,NotEqualTo,GreaterThanOrEqualTo,LessThanOrEqualTo" Default = "EqualTo" />
        ''' </summary>
        ''' <param name="arithOperator">The comparison operator. One of either EqualTo, GreaterThan, LessThan, NotEqualTo, GreaterThanOrEqualTo, or LessThanOrEqualTo.</param>
        Public Property OrderStatusId(Optional arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when unset, the same as a filter on status 0.
                Return GetFilterValue(ViewTableName, FieldNames.OrderStatusId, 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, FieldNames.OrderStatusId, DbType.Int32, value, arithOperator, "Order Status " & arithOperator & " " & Convert.ToString(value))
            End Set
        End Property

        ''' <summary>
        ''' Returns the data for the OrderStatusId lookup control.
        ''' </summary>
        Public ReadOnly Property OrderStatus_DataSource As DataTable
            Get
                If (mSysArgs Is Nothing) Then
                    Return Nothing
                Else
                    Dim c As OrderStatus
                    Dim l As DataTable

                    c = New OrderStatus(mSysArgs)
                    l = c.FetchListForComboControl(Nothing)
                    Return l
                End If
            End Get
        End Property

        ''' <summary>
        ''' Filter the model on a list of OrderStatusIds.
        ''' </summary>
        Public Property OrderStatusIds As List(Of Object)
            Get
                Dim p As FilterParameter
                Dim a As New List(Of Object)

                ' Shares its entry with OrderStatusId; a scalar value is wrapped in a one-item
                ' list.
                p = GetFilterParameter(ViewTableName, FieldNames.OrderStatusId)
                If (p Is Nothing) Then
                    Return New List(Of Object)
                End If

                If (TypeOf (p.FieldValue) Is System.Collections.IList) Then
                    For Each oValue As Object In CType(p.FieldValue, System.Collections.IList)
                        a.Add(oValue)
                    Next
                Else
                    a.Add(p.FieldValue)
                End If

                Return a
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, FieldNames.OrderStatusId, DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes build only the "Order Status = (...)" description; an empty or Nothing codes list
        ''' gives no description.
        ''' </summary>
        Public Sub SetOrderStatusIds(values As List(Of Object), codes As List(Of Object))
            Dim sCriteriaValues As String

            If (codes IsNot Nothing) Then
                sCriteriaValues = String.Join(", ", codes.ToArray)
                If (Len(sCriteriaValues) > 0) Then
                    sCriteriaValues = "Order Status = (" & sCriteriaValues & ")"
                End If
            Else
                sCriteriaValues = String.Empty
            End If

            SetFilter(ViewTableName, FieldNames.OrderStatusId, DbType.Int32, values, "=", sCriteriaValues, FieldNames.OrderStatusId)
        End Sub

#End Region
#Region "Customer Group Id"
        ''' <summary>
        ''' Sets the filter value for the Customer Group
        ''' </summary>
        ''' <param name="value">The filter value, an Integer, to match.</param>
        ''' <param name="description">The description of the filter value, a String.</param>
        ''' <param name="arithOperator">The arithmetic operator to apply to the filter, a String.</param>
        Public Sub SetCustomerGroupId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.CustomerGroupId, DbType.Int32, value, arithOperator, "Customer Group" & arithOperator & " " & description, FieldNames.CustomerGroupId)
        End Sub

        ''' <summary>
        ''' Filter the model on the Customer Group.
        ''' <ReportFilterOperators Operators = "EqualTo,GreaterThan,LessThan,NotEqualTo,GreaterThanOrEqualTo,LessThanOrEqualTo" Default = "EqualTo" />
        ''' </summary>
        ''' <param name="arithOperator">The comparison operator. One of either EqualTo, GreaterThan, LessThan, NotEqualTo, GreaterThanOrEqualTo, or LessThanOrEqualTo.</param>
        Public Property CustomerGroupId(Optional arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when unset, the same as a filter on group 0.
                Return GetFilterValue(ViewTableName, FieldNames.CustomerGroupId, 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, FieldNames.CustomerGroupId, DbType.Int32, value, arithOperator, "Customer Group " & arithOperator & " " & Convert.ToString(value))
            End Set
        End Property

        ''' <summary>
        ''' Returns the data for the CustomerGroupId lookup control.
        ''' </summary>
        Public ReadOnly Property CustomerGroup_DataSource As DataTable
            Get
                If (mSysArgs Is Nothing) Then
                    Return Nothing
                Else
                    Dim c As CustomerGroup
                    Dim l As DataTable

                    c = New CustomerGroup(mSysArgs)
                    l = c.FetchListForComboControl(Nothing)
                    Return l
                End If
            End Get
        End Property

        ''' <summary>
        ''' Filter the model on a list of CustomerGroupIds.
        ''' </summary>
        Public Property CustomerGroupIds As List(Of Object)
            Get
                Dim p As FilterParameter
                Dim a As New List(Of Object)

                ' Shares its entry with CustomerGroupId; a scalar value is wrapped in a one-item
                ' list.
                p = GetFilterParameter(ViewTableName, FieldNames.CustomerGroupId)
                If (p Is Nothing) Then
                    Return New List(Of Object)
                End If

                If (TypeOf (p.FieldValue) Is System.Collections.IList) Then
                    For Each oValue As Object In CType(p.FieldValue, System.Collections.IList)
                        a.Add(oValue)
                    Next
                Else
                    a.Add(p.FieldValue)
                End If

                Return a
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, FieldNames.CustomerGroupId, DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes build only the "Customer Group = (...)" description and are not checked against
        ''' values.
        ''' </summary>
        Public Sub SetCustomerGroupIds(values As List(Of Object), codes As List(Of Object))
            Dim sCriteriaValues As String

            If (codes IsNot Nothing) Then
                sCriteriaValues = String.Join(", ", codes.ToArray)
                If (Len(sCriteriaValues) > 0) Then
                    sCriteriaValues = "Customer Group = (" & sCriteriaValues & ")"
                End If
            Else
                sCriteriaValues = String.Empty
            End If

            SetFilter(ViewTableName, FieldNames.CustomerGroupId, DbType.Int32, values, "=", sCriteriaValues, FieldNames.CustomerGroupId)
        End Sub

#End Region
#Region "Po Number"
        ''' <summary>
        ''' Sets the filter value for the Po Number
        ''' </summary>
        ''' <param name="value">The filter value, a String, to match.</param>
        ''' <param name="description">The description of the filter value, a String.</param>
        ''' <param name="arithOperator">The arithmetic operator to apply to the filter, a String.</param>
        Public Sub SetPoNumber(value As String, description As String, Optional arithOperator As String = "=")
            ' The description starts with the column name itself. "PO1234" with "=" therefore
            ' reads "PONumber= PO1234", not a spaced label.
            SetFilter(ViewTableName, FieldNames.PoNumber, DbType.String, value, arithOperator, FieldNames.PoNumber & arithOperator & " " & description, FieldNames.PoNumber)
        End Sub

        ''' <summary>
        ''' Filter the model on the Po Number.
        ''' <ReportFilterOperators Operators = "EqualTo,GreaterThan,LessThan,NotEqualTo,GreaterThanOrEqualTo,LessThanOrEqualTo" Default = "EqualTo" />
        ''' </summary>
        ''' <param name="arithOperator">The comparison operator. One of either EqualTo, GreaterThan, LessThan, NotEqualTo, GreaterThanOrEqualTo, or LessThanOrEqualTo.</param>
        Public Property PoNumber(Optional arithOperator As String = "=") As String
            Get
                ' Returns String.Empty when unset, so an empty PO number and no filter read the
                ' same.
                Return GetFilterValue(ViewTableName, FieldNames.PoNumber, String.Empty)
            End Get
            Set(value As String)
                ' The value is passed as DbType.String, so GreaterThan and LessThan compare as
                ' text: "9" sorts after "10".
                SetFilter(ViewTableName, FieldNames.PoNumber, DbType.String, value, arithOperator, FieldNames.PoNumber & " " & arithOperator & " " & Convert.ToString(value))
            End Set
        End Property

#End Region
#End Region
#Region "Field Names"
        ''' <summary>
        ''' These values are the view column names, used both as filter keys and as parameter names.
        ''' Renaming one moves the filter to a different key, and entries set under the old name are
        ''' no longer found.
        ''' </summary>
        Public Class FieldNames
            Public Const OrderDate As String = "OrderDate"
            Public Const OrderNumber As String = "OrderNumber"
            Public Const RequiredDate As String = "RequiredDate"
            Public Const OrderId As String = "OrderID"
            Public Const LineNumber As String = "LineNumber"
            Public Const HandlingUnitTypeCode As String = "HandlingUnitTypeCode"
            Public Const Quantity As String = "Quantity"
            Public Const NoOfPacks As String = "NoOfPacks"
            Public Const ProductDescription As String = "ProductDescription"
            Public Const UnitsPerPack As String = "UnitsPerPack"
            Public Const Weight As String = "Weight"
            Public Const FruitPerPack As String = "FruitPerPack"
            Public Const CustomerDescription As String = "CustomerDescription"
            Public Const Comment As String = "Comment"
            Public Const OrderUnitTypeId As String = "OrderUnitTypeID"
            Public Const OrderLineDeletedDate As String = "OrderLineDeletedDate"
            Public Const CustomerId As String = "CustomerID"
            Public Const ProductId As String = "ProductId"
            Public Const OrderTypeId As String = "OrderTypeID"
            Public Const OrderStatusId As String = "OrderStatusID"
            Public Const CustomerGroupId As String = "CustomerGroupID"
            Public Const PoNumber As String = "PONumber"
        End Class
#End Region

    End Class

    Partial Public Class PackagingSummaryCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' This class has no FieldNames constants. Each column name is repeated as a literal in the
        ''' getter, setter and set method, and all copies must agree with each other and with
        ''' vw_PackagingSummary.
        ''' </summary>
        Public Const ViewTableName As String = "vw_PackagingSummary"

#Region " Constructors "

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Builds the typed arguments from an existing FilterArguments through LoadFromBaseArgs.
        ''' </summary>
        Public Sub New(args As FilterArguments)
            LoadFromBaseArgs(args)
        End Sub

#End Region

#Region "Methods"

        Public Sub SetCustomerDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "CustomerDescription", DbType.String, value, arithOperator, "Customer Description" & arithOperator & " " & description, "CustomerDescription")
        End Sub

        ''' <summary>
        ''' RadPropertyKey repeats the view and column as literals; keep them equal to ViewTableName
        ''' and the "CustomerDescription" column used below.
        ''' </summary>
        <System.ComponentModel.DisplayName("Customer Description")> <RadPropertyKey("vw_PackagingSummary", "CustomerDescription")> Public Property CustomerDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "CustomerDescription", String.Empty)
            End Get
            Set(value As String)
                ' Unlike the other property setters in this class, this one also passes the
                ' parameter name "CustomerDescription", the same one SetCustomerDescription uses.
                SetFilter(ViewTableName, "CustomerDescription", DbType.String, value, arithOperator, "Customer Description " & arithOperator & " " & Convert.ToString(value), "CustomerDescription")
            End Set
        End Property

#Region "Customer Id"
        ''' <summary>
        ''' Sets the filter value for the Customer
        ''' </summary>
        ''' <param name="value">The filter value, an Integer, to match.</param>
        ''' <param name="description">The description of the filter value, a String.</param>
        ''' <param name="arithOperator">The arithmetic operator to apply to the filter, a String.</param>
        Public Sub SetCustomerId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "CustomerID", DbType.Int32, value, arithOperator, "Customer" & arithOperator & " " & description, "CustomerID")
        End Sub

        ''' <summary>
        ''' Filter the model on the Customer.
        ''' <ReportFilterOperators Operators = "EqualTo,GreaterThan,LessThan,NotEqualTo,GreaterThanOrEqualTo,LessThanOrEqualTo" Default = "EqualTo" />
        ''' </summary>
        ''' <param name="arithOperator">The comparison operator. One of either EqualTo, GreaterThan, LessThan, NotEqualTo, GreaterThanOrEqualTo, or LessThanOrEqualTo.</param>
        Public Property CustomerId(Optional arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no customer filter is set, so 0 cannot be told apart from
                ' customer 0.
                Return GetFilterValue(ViewTableName, "CustomerID", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "CustomerID", DbType.Int32, value, arithOperator, "Customer " & arithOperator & " " & Convert.ToString(value))
            End Set
        End Property

        ''' <summary>
        ''' Returns the data for the CustomerId lookup control.
        ''' </summary>
        Public ReadOnly Property Customer_DataSource As DataTable
            Get
                ' Returns Nothing without system arguments; otherwise each read fetches the
                ' customer list again.
                If (mSysArgs Is Nothing) Then
                    Return Nothing
                Else
                    Dim c As Customer
                    Dim l As DataTable

                    c = New Customer(mSysArgs)
                    l = c.FetchListForComboControl(Nothing)
                    Return l
                End If
            End Get
        End Property

#End Region
#Region "Order Id"
        ''' <summary>
        ''' Sets the filter value for the Order
        ''' </summary>
        ''' <param name="value">The filter value, an Integer, to match.</param>
        ''' <param name="description">The description of the filter value, a String.</param>
        ''' <param name="arithOperator">The arithmetic operator to apply to the filter, a String.</param>
        Public Sub SetOrderId(value As Integer, description As String, Optional arithOperator As String = "=")
            ' Filters on the numeric OrderID column; OrderNumber below is a separate text column.
            SetFilter(ViewTableName, "OrderID", DbType.Int32, value, arithOperator, "Order" & arithOperator & " " & description, "OrderID")
        End Sub

        ''' <summary>
        ''' Filter the model on the Order.
        ''' <ReportFilterOperators Operators = "EqualTo,GreaterThan,LessThan,NotEqualTo,GreaterThanOrEqualTo,LessThanOrEqualTo" Default = "EqualTo" />
        ''' </summary>
        ''' <param name="arithOperator">The comparison operator. One of either EqualTo, GreaterThan, LessThan, NotEqualTo, GreaterThanOrEqualTo, or LessThanOrEqualTo.</param>
        Public Property OrderId(Optional arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when unset.
                Return GetFilterValue(ViewTableName, "OrderID", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "OrderID", DbType.Int32, value, arithOperator, "Order " & arithOperator & " " & Convert.ToString(value))
            End Set
        End Property

#End Region
#Region "Order Number"
        ''' <summary>
        ''' Sets the filter value for the Order Number
        ''' </summary>
        ''' <param name="value">The filter value, a String, to match.</param>
        ''' <param name="description">The description of the filter value, a String.</param>
        ''' <param name="arithOperator">The arithmetic operator to apply to the filter, a String.</param>
        Public Sub SetOrderNumber(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "OrderNumber", DbType.String, value, arithOperator, "Order Number" & arithOperator & " " & description, "OrderNumber")
        End Sub

        ''' <summary>
        ''' Filter the model on the Order Number.
        ''' <ReportFilterOperators Operators = "EqualTo,GreaterThan,LessThan,NotEqualTo,GreaterThanOrEqualTo,LessThanOrEqualTo" Default = "EqualTo" />
        ''' </summary>
        ''' <param name="arithOperator">The comparison operator. One of either EqualTo, GreaterThan, LessThan, NotEqualTo, GreaterThanOrEqualTo, or LessThanOrEqualTo.</param>
        Public Property OrderNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "OrderNumber", String.Empty)
            End Get
            Set(value As String)
                ' Order numbers are passed as DbType.String, so range operators compare them as
                ' text: "9" sorts after "10".
                SetFilter(ViewTableName, "OrderNumber", DbType.String, value, arithOperator, "Order Number " & arithOperator & " " & Convert.ToString(value))
            End Set
        End Property

#End Region
#Region "Despatch Id"
        ''' <summary>
        ''' Sets the filter value for the Despatch
        ''' </summary>
        ''' <param name="value">The filter value, an Integer, to match.</param>
        ''' <param name="description">The description of the filter value, a String.</param>
        ''' <param name="arithOperator">The arithmetic operator to apply to the filter, a String.</param>
        Public Sub SetDespatchId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "DespatchID", DbType.Int32, value, arithOperator, "Despatch" & arithOperator & " " & description, "DespatchID")
        End Sub

        ''' <summary>
        ''' Filter the model on the Despatch.
        ''' <ReportFilterOperators Operators = "EqualTo,GreaterThan,LessThan,NotEqualTo,GreaterThanOrEqualTo,LessThanOrEqualTo" Default = "EqualTo" />
        ''' </summary>
        ''' <param name="arithOperator">The comparison operator. One of either EqualTo, GreaterThan, LessThan, NotEqualTo, GreaterThanOrEqualTo, or LessThanOrEqualTo.</param>
        Public Property DespatchId(Optional arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when unset, the same as a filter on despatch 0.
                Return GetFilterValue(ViewTableName, "DespatchID", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "DespatchID", DbType.Int32, value, arithOperator, "Despatch " & arithOperator & " " & Convert.ToString(value))
            End Set
        End Property

#End Region
#Region "Order Date"
        Public Sub SetOrderDate(value As Date, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "OrderDate", DbType.DateTime, value, arithOperator, "Order Date" & arithOperator & " " & description, "OrderDate")
        End Sub

        Public Property OrderDate(Optional arithOperator As String = "=") As Date
            Get
                ' If the default is returned, Nothing converts to Date.MinValue, not
                ' Constants.EmptyDateValue as FromOrderDate and ToOrderDate use.
                Return GetFilterValue(Of Date)(ViewTableName, "OrderDate", Nothing)
            End Get
            Set(value As Date)
                ' Prints the full date and time in the current culture, unlike the short date used
                ' by the From and To setters.
                SetFilter(ViewTableName, "OrderDate", DbType.DateTime, value, arithOperator, "Order Date " & arithOperator & " " & Convert.ToString(value))
            End Set
        End Property

        Public Function HasDynamicOrderDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "OrderDate")
        End Function

        Public Property OrderDateDynamicParameterTypeID() As String
            Get
                ' String.Empty means no dynamic filter is stored for OrderDate.
                Dim dateRangeParameter As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "OrderDate")

                If (dateRangeParameter Is Nothing) Then
                    Return String.Empty
                Else
                    Return dateRangeParameter.DynamicParameterTypeID
                End If
            End Get
            Set(value As String)
                SetDynamicFilter(ViewTableName, "OrderDate", DbType.DateTime, value, "OrderDate")
            End Set
        End Property

        Public Sub SetOrderDateDateRange(fromDate As DateTime, toDate As DateTime)
            ' Both bounds are inclusive, and each has its own description.
            Me.SetDateRange(ViewTableName, "OrderDate", fromDate, toDate, "Order Date >= " & fromDate.ToShortDateString(), "Order Date <= " & toDate.ToShortDateString())
        End Sub

        Public Property FromOrderDate As Date
            Get
                ' The lower bound is stored under GetFromParameterName("OrderDate"), apart from
                ' the upper bound and the single-value filter. It reads as
                ' Constants.EmptyDateValue when unset.
                Return GetFilterValue(ViewTableName, "OrderDate", GetFromParameterName("OrderDate"), Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                SetFilter(ViewTableName, "OrderDate", DbType.DateTime, value, ">=", "Order Date >= " & value.ToShortDateString, GetFromParameterName("OrderDate"))
            End Set
        End Property

        Public Property ToOrderDate As Date
            Get
                ' The upper bound is stored under GetToParameterName("OrderDate") and reads as
                ' Constants.EmptyDateValue when unset.
                Return GetFilterValue(ViewTableName, "OrderDate", GetToParameterName("OrderDate"), Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                SetFilter(ViewTableName, "OrderDate", DbType.DateTime, value, "<=", "Order Date <= " & value.ToShortDateString, GetToParameterName("OrderDate"))
            End Set
        End Property

#End Region
#Region "Po Number"
        ''' <summary>
        ''' Sets the filter value for the Po Number
        ''' </summary>
        ''' <param name="value">The filter value, a String, to match.</param>
        ''' <param name="description">The description of the filter value, a String.</param>
        ''' <param name="arithOperator">The arithmetic operator to apply to the filter, a String.</param>
        Public Sub SetPoNumber(value As String, description As String, Optional arithOperator As String = "=")
            ' The description starts with "PONumber" as written, e.g. "PONumber= PO1234".
            SetFilter(ViewTableName, "PONumber", DbType.String, value, arithOperator, "PONumber" & arithOperator & " " & description, "PONumber")
        End Sub

        ''' <summary>
        ''' Filter the model on the Po Number.
        ''' <ReportFilterOperators Operators = "EqualTo,GreaterThan,LessThan,NotEqualTo,GreaterThanOrEqualTo,LessThanOrEqualTo" Default = "EqualTo" />
        ''' </summary>
        ''' <param name="arithOperator">The comparison operator. One of either EqualTo, GreaterThan, LessThan, NotEqualTo, GreaterThanOrEqualTo, or LessThanOrEqualTo.</param>
        Public Property PoNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "PONumber", String.Empty)
            End Get
            Set(value As String)
                ' PO numbers are passed as DbType.String, so range operators compare as text.
                SetFilter(ViewTableName, "PONumber", DbType.String, value, arithOperator, "PONumber " & arithOperator & " " & Convert.ToString(value))
            End Set
        End Property

#End Region
#Region "Product Description"
        Public Sub SetProductDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductDescription", DbType.String, value, arithOperator, "Product Description" & arithOperator & " " & description, "ProductDescription")
        End Sub

        Public Property ProductDescription(Optional arithOperator As String = "=") As String
            Get
                ' Returns String.Empty when unset, so an empty description and no filter read the
                ' same.
                Return GetFilterValue(ViewTableName, "ProductDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "ProductDescription", DbType.String, value, arithOperator, "Product Description " & arithOperator & " " & Convert.ToString(value))
            End Set
        End Property

#End Region
#Region "Despatch Date"
        ''' <summary>
        ''' Sets the filter value for the Despatch Date
        ''' </summary>
        ''' <param name="value">The filter value, a DateTime, to match.</param>
        ''' <param name="description">The description of the filter value, a String.</param>
        ''' <param name="arithOperator">The arithmetic operator to apply to the filter, a String.</param>
        Public Sub SetDespatchDate(value As Date, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, arithOperator, "Despatch Date" & arithOperator & " " & description, "DespatchDate")
        End Sub

        ''' <summary>
        ''' Filter the model on the Despatch Date.
        ''' <ReportFilterOperators Operators = "EqualTo,GreaterThan,LessThan,NotEqualTo,GreaterThanOrEqualTo,LessThanOrEqualTo" Default = "EqualTo" />
        ''' </summary>
        ''' <param name="arithOperator">The comparison operator. One of either EqualTo, GreaterThan, LessThan, NotEqualTo, GreaterThanOrEqualTo, or LessThanOrEqualTo.</param>
        Public Property DespatchDate(Optional arithOperator As String = "=") As Date
            Get
                ' If the default is returned, Nothing converts to Date.MinValue for the Date
                ' result.
                Return GetFilterValue(Of Date)(ViewTableName, "DespatchDate", Nothing)
            End Get
            Set(value As Date)
                SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, arithOperator, "Despatch Date " & arithOperator & " " & Convert.ToString(value))
            End Set
        End Property

        ''' <summary>
        ''' True when a dynamic filter is stored for the DespatchDate column.
        ''' </summary>
        Public Function HasDynamicDespatchDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "DespatchDate")
        End Function

#End Region
#End Region

    End Class

#End Region
#End Region

End Class
