' Builds report filter criteria for two report views: an order summary view and a packaging
' material inventory stocktake view, each handled by a nested class that inherits FilterArguments.
' Each property or Set method turns a typed value into a filter keyed by the class's ViewTableName
' and a column name, and usually attaches a readable description such as "Customer = (A, B)".
' Getters read the stored filter back, and the list getters reshape whatever value was stored into
' a List(Of Object). Single-value, list, date-range, dynamic-date, yes/no/any and custom filters
' all go through helpers inherited from FilterArguments, so the stored state lives in that base
' class.
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports System.Data.Linq
Imports Torvovia.Interfaces
Imports Torvovia.Core.Dates
Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports DorleZa.BusinessObjects.Criteria

Partial Public Class ReportDataFactory
    Implements IReportDataFactory


#Region "Inner Classes for Report Filter Arguments"

    Partial Public Class OrderSummaryReportCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Gives the OrderTypeID filter as a list, whether it was stored as one value or as
        ''' several.
        ''' </summary>
        Public Property OrderTypeIds As List(Of Object)
            Get
                Dim filter As FilterParameter = Me.GetFilterParameter(ViewTableName, "OrderTypeID")

                ' No OrderTypeID filter yet gives a new empty list rather than Nothing, so callers
                ' can loop over the result without a null check.
                If filter Is Nothing Then
                    Return New List(Of Object)
                End If

                'This converts différent input values to List(of object) 
                'Required to simplify saving of report favourites
                'E.g. Given Filter Value = {8332,8331,8317}
                'or = 8332
                'or = {8332}
                'This procedure will always return {8332,8331,8317} or {8332}
                Dim result As New List(Of Object)
                ' The returned list is always a new instance, so adding to it or removing from it
                ' leaves the stored filter unchanged; assign it back through the setter to change
                ' the filter. A String value is not an IList, so it falls to the Else branch and
                ' is added as one element.
                If TypeOf filter.FieldValue Is IList Then
                    For Each value In CType(filter.FieldValue, IList)
                        Dim scalarValue = value
                        result.Add(scalarValue)
                    Next
                Else
                    result.Add(filter.FieldValue)
                End If

                Return result
            End Get
            Set(value As List(Of Object))
                ' Stores the list with "=" but passes no description or parameter name; use
                ' SetOrderTypeIds when a readable description is needed as well.
                Me.SetFilter(ViewTableName, "OrderTypeID", DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' values carries the IDs that are filtered on, and codes carries the matching display
        ''' codes that are used only to build the description.
        ''' </summary>
        Public Sub SetOrderTypeIds(values As List(Of Object),
                                   codes As List(Of Object))

            Dim description As String

            ' Nothing for codes gives an empty description. An empty codes list joins to "", which
            ' fails the length check and also stays empty. For codes {"A","B"} the description
            ' becomes "Order Type = (A, B)".
            If codes IsNot Nothing Then

                description = String.Join(", ", codes)

                If Len(description) > 0 Then
                    description = "Order Type = (" & description & ")"
                End If
            Else
                description = String.Empty
            End If
            ' The last argument is the parameter name, which here is the same as the column name.
            Me.SetFilter(ViewTableName, "OrderTypeID", DbType.Int32, values, "=", description, "OrderTypeID")
        End Sub

        ''' <summary>
        ''' The caller supplies the description text. The label is concatenated directly with the
        ''' operator, so value 3 with description "Box" and the default operator gives "Order Unit
        ''' Type= Box".
        ''' </summary>
        Public Sub SetOrderUnitTypeId(value As Integer,
                             description As String,
                             Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "OrderUnitTypeID", DbType.Int32, value, arithOperator, "Order Unit Type" & arithOperator & " " & description, "OrderUnitTypeID")
        End Sub

        ''' <summary>
        ''' The getter ignores arithOperator and returns only the stored value, with 0 passed as the
        ''' fallback; the operator matters only when the value is set.
        ''' </summary>
        Public Property OrderUnitTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "OrderUnitTypeID", 0)

            End Get
            Set(value As Integer)
                ' The setter builds its own description from the raw number, so setting 5 with
                ' ">=" gives "Order Unit Type >= 5", with a space on both sides of the operator
                ' unlike the Set method above.
                Dim description As String = "Order Unit Type " & arithOperator & " " & Convert.ToString(value)
                Me.SetFilter(ViewTableName, "OrderUnitTypeID", DbType.Int32, value, arithOperator, description, "OrderUnitTypeID")
            End Set
        End Property

        ''' <summary>
        ''' Same pattern as SetOrderUnitTypeId, but for the CustomerID column; the description comes
        ''' out as "Customer= " followed by the caller's text.
        ''' </summary>
        Public Sub SetCustomerId(value As Integer,
                             description As String,
                             Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "CustomerID", DbType.Int32, value, arithOperator, "Customer" & arithOperator & " " & description, "CustomerID")
        End Sub

        ''' <summary>
        ''' The getter returns the single stored CustomerID value, with 0 passed as the fallback,
        ''' whatever operator is passed in.
        ''' </summary>
        Public Property CustomerId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "CustomerID", 0)

            End Get
            Set(value As Integer)
                Dim description As String = "Customer " & arithOperator & " " & Convert.ToString(value)
                Me.SetFilter(ViewTableName, "CustomerID", DbType.Int32, value, arithOperator, description, "CustomerID")
            End Set
        End Property
        ''' <summary>
        ''' Returns Nothing when mSysArgs is not set. Otherwise each read creates a new Customer
        ''' with mSysArgs and fetches its combo list again, since nothing is cached here.
        ''' </summary>
        Public ReadOnly Property Customer_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return (New Customer(mSysArgs)).FetchListForComboControl()
            End Get
        End Property
        ''' <summary>
        ''' Same list reshaping as OrderTypeIds, applied to the CustomerID filter, which is the same
        ''' column that CustomerId and SetCustomerId write.
        ''' </summary>
        Public Property CustomerIds As List(Of Object)
            Get
                Dim filter As FilterParameter = Me.GetFilterParameter(ViewTableName, "CustomerID")

                If filter Is Nothing Then
                    Return New List(Of Object)
                End If

                'This converts différent input values to List(of object) 
                'Required to simplify saving of report favourites
                'E.g. Given Filter Value = {8332,8331,8317}
                'or = 8332
                'or = {8332}
                'This procedure will always return {8332,8331,8317} or {8332}
                Dim result As New List(Of Object)
                If TypeOf filter.FieldValue Is IList Then
                    For Each value In CType(filter.FieldValue, IList)
                        Dim scalarValue = value
                        result.Add(scalarValue)
                    Next
                Else
                    result.Add(filter.FieldValue)
                End If

                Return result
            End Get
            Set(value As List(Of Object))
                ' Assigning here replaces whatever CustomerID filter was stored before, including
                ' a single value set through CustomerId, and stores no description.
                Me.SetFilter(ViewTableName, "CustomerID", DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Codes {"C1"} give "Customer = (C1)"; when codes is Nothing or empty, the filter is
        ''' stored with an empty description.
        ''' </summary>
        Public Sub SetCustomerIds(values As List(Of Object),
                                   codes As List(Of Object))

            Dim description As String

            If codes IsNot Nothing Then

                description = String.Join(", ", codes)

                If Len(description) > 0 Then
                    description = "Customer = (" & description & ")"
                End If
            Else
                description = String.Empty
            End If
            Me.SetFilter(ViewTableName, "CustomerID", DbType.Int32, values, "=", description, "CustomerID")
        End Sub

        ''' <summary>
        ''' Uses the column and parameter name "ProductId" with a lowercase d, matching
        ''' FieldNames.ProductId; the other ID columns here end in "ID".
        ''' </summary>
        Public Sub SetProductId(value As Integer,
                             description As String,
                             Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "ProductId", DbType.Int32, value, arithOperator, "Product" & arithOperator & " " & description, "ProductId")
        End Sub

        ''' <summary>
        ''' The getter returns the single stored ProductId value, with 0 passed as the fallback; the
        ''' operator argument is used only by the setter.
        ''' </summary>
        Public Property ProductId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "ProductId", 0)

            End Get
            Set(value As Integer)
                Dim description As String = "Product " & arithOperator & " " & Convert.ToString(value)
                Me.SetFilter(ViewTableName, "ProductId", DbType.Int32, value, arithOperator, description, "ProductId")
            End Set
        End Property
        ''' <summary>
        ''' Returns Nothing without mSysArgs; otherwise each read fetches a fresh combo list from a
        ''' new Product instance.
        ''' </summary>
        Public ReadOnly Property Product_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return (New Product(mSysArgs)).FetchListForComboControl()
            End Get
        End Property
        ''' <summary>
        ''' List view of the ProductId filter, which is reshaped the same way as OrderTypeIds.
        ''' </summary>
        Public Property ProductIds As List(Of Object)
            Get
                Dim filter As FilterParameter = Me.GetFilterParameter(ViewTableName, "ProductId")

                If filter Is Nothing Then
                    Return New List(Of Object)
                End If

                'This converts différent input values to List(of object) 
                'Required to simplify saving of report favourites
                'E.g. Given Filter Value = {8332,8331,8317}
                'or = 8332
                'or = {8332}
                'This procedure will always return {8332,8331,8317} or {8332}
                Dim result As New List(Of Object)
                If TypeOf filter.FieldValue Is IList Then
                    For Each value In CType(filter.FieldValue, IList)
                        Dim scalarValue = value
                        result.Add(scalarValue)
                    Next
                Else
                    result.Add(filter.FieldValue)
                End If

                Return result
            End Get
            Set(value As List(Of Object))
                Me.SetFilter(ViewTableName, "ProductId", DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Builds "Product = (...)" from the joined codes, or an empty description when codes is
        ''' Nothing or joins to an empty string.
        ''' </summary>
        Public Sub SetProductIds(values As List(Of Object),
                                   codes As List(Of Object))

            Dim description As String

            If codes IsNot Nothing Then

                description = String.Join(", ", codes)

                If Len(description) > 0 Then
                    description = "Product = (" & description & ")"
                End If
            Else
                description = String.Empty
            End If
            Me.SetFilter(ViewTableName, "ProductId", DbType.Int32, values, "=", description, "ProductId")
        End Sub

        ''' <summary>
        ''' Stores a single OrderDeletedDate comparison with DbType.DateTime; the description has
        ''' the form "Order Deleted Date= " followed by the caller's text.
        ''' </summary>
        Public Sub SetOrderDeletedDate(value As Date,
                             description As String,
                             Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "OrderDeletedDate", DbType.DateTime, value, arithOperator, "Order Deleted Date" & arithOperator & " " & description, "OrderDeletedDate")
        End Sub

        ''' <summary>
        ''' This getter passes Date.MinValue as its fallback, while the From and To getters below
        ''' pass Constants.EmptyDateValue, so code that checks for "no date" must use the right
        ''' sentinel for each property.
        ''' </summary>
        Public Property OrderDeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(ViewTableName, "OrderDeletedDate", Date.MinValue)

            End Get
            Set(value As Date)
                ' Convert.ToString on a Date uses the current culture's full date and time format,
                ' while the range methods below use ToShortDateString.
                Dim description As String = "Order Deleted Date " & arithOperator & " " & Convert.ToString(value)
                Me.SetFilter(ViewTableName, "OrderDeletedDate", DbType.DateTime, value, arithOperator, description, "OrderDeletedDate")
            End Set
        End Property
        ''' <summary>
        ''' Asks the base class whether OrderDeletedDate carries a dynamic filter parameter instead
        ''' of a fixed date.
        ''' </summary>
        Public Function HasDynamicOrderDeletedDate() As Boolean
            Return Me.HasDynamicParameter(ViewTableName, "OrderDeletedDate")
        End Function
        ''' <summary>
        ''' Reads or sets the dynamic parameter type ID that is stored for OrderDeletedDate.
        ''' </summary>
        Public Property OrderDeletedDateDynamicParameterTypeID As String
            Get

                Dim filter As DynamicFilterParameter = Me.GetDynamicFilterParameter(ViewTableName, "OrderDeletedDate")

                ' Gives String.Empty when no dynamic OrderDeletedDate filter is stored, so the
                ' getter never returns Nothing from this branch.
                If filter Is Nothing Then
                    Return String.Empty
                End If

                Return filter.DynamicParameterTypeID

            End Get
            Set(value As String)
                ' The value passed here is the dynamic parameter type ID, not a date, even though
                ' the filter is declared as DbType.DateTime.
                Me.SetDynamicFilter(ViewTableName, "OrderDeletedDate", DbType.DateTime, value, "OrderDeletedDate")
            End Set
        End Property
        ''' <summary>
        ''' Sets both ends of the range in one call. fromDate gets a "&gt;=" description and toDate
        ''' gets a "&lt;=" description, each formatted with ToShortDateString.
        ''' </summary>
        Public Sub SetOrderDeletedDateDateRange(fromDate As Date, toDate As Date)
            Me.SetDateRange(ViewTableName, "OrderDeletedDate", fromDate, toDate, "Order Deleted Date >= " & fromDate.ToShortDateString, "Order Deleted Date <= " & toDate.ToShortDateString)
        End Sub
        ''' <summary>
        ''' The lower bound is stored under the parameter name from GetFromParameterName, so it sits
        ''' beside the upper bound on the same column without overwriting it.
        ''' </summary>
        Public Property FromOrderDeletedDate As Date
            Get
                ' Uses the four-argument GetFilterValue overload, which selects the from-parameter
                ' on the OrderDeletedDate column and passes Constants.EmptyDateValue as the
                ' fallback.
                Return Me.GetFilterValue(Of Date)(ViewTableName, "OrderDeletedDate", Me.GetFromParameterName("OrderDeletedDate"), Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                Me.SetFilter(ViewTableName, "OrderDeletedDate", DbType.DateTime, value, ">=", "Order Deleted Date >= " & value.ToShortDateString, Me.GetFromParameterName("OrderDeletedDate"))
            End Set
        End Property

        ''' <summary>
        ''' The upper bound uses "&lt;=" and the parameter name from GetToParameterName, so setting
        ''' only this property leaves any stored lower bound in place.
        ''' </summary>
        Public Property ToOrderDeletedDate As Date
            Get
                Return Me.GetFilterValue(Of Date)(ViewTableName, "OrderDeletedDate", Me.GetToParameterName("OrderDeletedDate"), Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                Me.SetFilter(ViewTableName, "OrderDeletedDate", DbType.DateTime, value, "<=", "Order Deleted Date <= " & value.ToShortDateString, Me.GetToParameterName("OrderDeletedDate"))
            End Set
        End Property
        ''' <summary>
        ''' Single-value CustomerGroupID filter; the description reads "Customer Group= " followed
        ''' by the caller's text.
        ''' </summary>
        Public Sub SetCustomerGroupId(value As Integer,
                             description As String,
                             Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "CustomerGroupID", DbType.Int32, value, arithOperator, "Customer Group" & arithOperator & " " & description, "CustomerGroupID")
        End Sub

        ''' <summary>
        ''' The getter returns the stored CustomerGroupID, with 0 passed as the fallback, whatever
        ''' operator is passed in.
        ''' </summary>
        Public Property CustomerGroupId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "CustomerGroupID", 0)

            End Get
            Set(value As Integer)
                Dim description As String = "Customer Group " & arithOperator & " " & Convert.ToString(value)
                Me.SetFilter(ViewTableName, "CustomerGroupID", DbType.Int32, value, arithOperator, description, "CustomerGroupID")
            End Set
        End Property
        ''' <summary>
        ''' Returns Nothing without mSysArgs; otherwise each read makes a new CustomerGroup and
        ''' fetches its combo list.
        ''' </summary>
        Public ReadOnly Property CustomerGroup_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return (New CustomerGroup(mSysArgs)).FetchListForComboControl()
            End Get
        End Property
        ''' <summary>
        ''' List view of the CustomerGroupID filter, which is reshaped the same way as OrderTypeIds.
        ''' </summary>
        Public Property CustomerGroupIds As List(Of Object)
            Get
                Dim filter As FilterParameter = Me.GetFilterParameter(ViewTableName, "CustomerGroupID")

                If filter Is Nothing Then
                    Return New List(Of Object)
                End If

                'This converts différent input values to List(of object) 
                'Required to simplify saving of report favourites
                'E.g. Given Filter Value = {8332,8331,8317}
                'or = 8332
                'or = {8332}
                'This procedure will always return {8332,8331,8317} or {8332}
                Dim result As New List(Of Object)
                If TypeOf filter.FieldValue Is IList Then
                    For Each value In CType(filter.FieldValue, IList)
                        Dim scalarValue = value
                        result.Add(scalarValue)
                    Next
                Else
                    result.Add(filter.FieldValue)
                End If

                Return result
            End Get
            Set(value As List(Of Object))
                Me.SetFilter(ViewTableName, "CustomerGroupID", DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Codes {"G1","G2"} give "Customer Group = (G1, G2)"; the IDs in values are what the
        ''' filter actually compares.
        ''' </summary>
        Public Sub SetCustomerGroupIds(values As List(Of Object),
                                   codes As List(Of Object))

            Dim description As String

            If codes IsNot Nothing Then

                description = String.Join(", ", codes)

                If Len(description) > 0 Then
                    description = "Customer Group = (" & description & ")"
                End If
            Else
                description = String.Empty
            End If
            Me.SetFilter(ViewTableName, "CustomerGroupID", DbType.Int32, values, "=", description, "CustomerGroupID")
        End Sub

        ''' <summary>
        ''' A string filter on CustomerGroupDescription; the operator the caller passes is stored
        ''' unchanged alongside the value.
        ''' </summary>
        Public Sub SetCustomerGroupDescription(value As String,
                             description As String,
                             Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "CustomerGroupDescription", DbType.String, value, arithOperator, "Customer Group Description" & arithOperator & " " & description, "CustomerGroupDescription")
        End Sub

        ''' <summary>
        ''' The getter passes String.Empty as its fallback and ignores the operator argument.
        ''' </summary>
        Public Property CustomerGroupDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "CustomerGroupDescription", String.Empty)

            End Get
            Set(value As String)
                Dim description As String = "Customer Group Description " & arithOperator & " " & Convert.ToString(value)
                Me.SetFilter(ViewTableName, "CustomerGroupDescription", DbType.String, value, arithOperator, description, "CustomerGroupDescription")
            End Set
        End Property

        ''' <summary>
        ''' A string filter on CustomerGroupCode that is built exactly like the description filter
        ''' above.
        ''' </summary>
        Public Sub SetCustomerGroupCode(value As String,
                             description As String,
                             Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "CustomerGroupCode", DbType.String, value, arithOperator, "Customer Group Code" & arithOperator & " " & description, "CustomerGroupCode")
        End Sub

        ''' <summary>
        ''' The getter returns the stored code, with String.Empty passed as the fallback.
        ''' </summary>
        Public Property CustomerGroupCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "CustomerGroupCode", String.Empty)

            End Get
            Set(value As String)
                Dim description As String = "Customer Group Code " & arithOperator & " " & Convert.ToString(value)
                Me.SetFilter(ViewTableName, "CustomerGroupCode", DbType.String, value, arithOperator, description, "CustomerGroupCode")
            End Set
        End Property
        ''' <summary>
        ''' A three-state filter on the Priced column, read and written through the base class's
        ''' YesNoAnyState handling rather than the generic SetFilter.
        ''' </summary>
        Public Property Priced(Optional arithOperator As String = "=") As YesNoAnyState
            Get
                ' YesNoAnyState.No is passed as the fallback, so reading the property before it
                ' has been set yields No rather than an "any" state.
                Return Me.GetFilterValue(Of YesNoAnyState)(ViewTableName, "Priced", YesNoAnyState.No)
            End Get
            Set(value As YesNoAnyState)
                ' The description holds the enum's integer value rather than its name, since the
                ' value goes through CInt before Convert.ToString.
                Dim description As String = "Priced" & arithOperator & " " & Convert.ToString(CInt(value))
                Me.SetYesNoAnyStateFilter(ViewTableName, "Priced", value, arithOperator, description)
            End Set
        End Property
        ''' <summary>
        ''' A custom filter value that is stored by key in the base class rather than against a
        ''' column of the view.
        ''' </summary>
        Public Property ReportByCriteria As Integer
            Get
                Return MyBase.GetCustomFilterValue(Of Integer)("ReportByCriteria", 0)
            End Get
            Set(value As Integer)
                ' Assigning 0 returns early without touching the stored value, so 0 can never be
                ' stored and an earlier non-zero value stays in place.
                If value = 0 Then Exit Property
                MyBase.SetCustomFilter("ReportByCriteria", value, "Report By Criteria")
            End Set
        End Property
        ''' <summary>
        ''' Column names of the order summary view. The spellings match the strings passed to the
        ''' filter calls above, for example "ProductId" beside "CustomerID", so keep both in step
        ''' when renaming.
        ''' </summary>
        Public Class FieldNames
            Public Const OrderStatusDescription As String = "OrderStatusDescription"
            Public Const OrderTypeDescription As String = "OrderTypeDescription"
            Public Const OrderUnitTypeCode As String = "OrderUnitTypeCode"
            Public Const CustomerDescription As String = "CustomerDescription"
            Public Const CustomerCode As String = "CustomerCode"
            Public Const ProductCode As String = "ProductCode"
            Public Const ProductDescription As String = "ProductDescription"
            Public Const OrderId As String = "OrderID"
            Public Const OrderNumber As String = "OrderNumber"
            Public Const PoNumber As String = "PONumber"
            Public Const VersionNo As String = "VersionNo"
            Public Const OrderDate As String = "OrderDate"
            Public Const RequiredDate As String = "RequiredDate"
            Public Const Comment As String = "Comment"
            Public Const OrderLineId As String = "OrderLineID"
            Public Const LineNumber As String = "LineNumber"
            Public Const Quantity As String = "Quantity"
            Public Const PricePerUnit As String = "PricePerUnit"
            Public Const OrderLineDeletedDate As String = "OrderLineDeletedDate"
            Public Const Amount As String = "Amount"
            Public Const OrderStatusId As String = "OrderStatusID"
            Public Const OrderTypeId As String = "OrderTypeID"
            Public Const OrderUnitTypeId As String = "OrderUnitTypeID"
            Public Const CustomerId As String = "CustomerID"
            Public Const ProductId As String = "ProductId"
            Public Const OrderDeletedDate As String = "OrderDeletedDate"
            Public Const CustomerGroupId As String = "CustomerGroupID"
            Public Const CustomerGroupDescription As String = "CustomerGroupDescription"
            Public Const CustomerGroupCode As String = "CustomerGroupCode"
            Public Const Priced As String = "Priced"
            Public Const FruitPerPack As String = "FruitPerPack"
            Public Const TransportCompanyId As String = "TransportCompanyId"
        End Class

    End Class


    Partial Public Class PackagingMaterialInventoryStocktakeCriteriaArguments
        Inherits FilterArguments
        ''' <summary>
        ''' Every filter in this class is keyed on this view name.
        ''' </summary>
        Public Const ViewTableName As String = "vw_PackagingMaterialInventoryStocktakeReport"

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Creates the typed criteria object from a general FilterArguments by handing it to
        ''' LoadFromBaseArgs after the base constructor runs.
        ''' </summary>
        Public Sub New(ByVal args As FilterArguments)
            MyBase.New()
            MyBase.LoadFromBaseArgs(args)
        End Sub

        Public Sub SetPackagingMaterialInventoryId(value As Integer,
                             description As String,
                             Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PackagingMaterialInventoryId", DbType.Int32, value, arithOperator, "Packaging Material Inventory" & arithOperator & " " & description, "PackagingMaterialInventoryId")
        End Sub

        ''' <summary>
        ''' DisplayName gives "Packaging Material Inventory" as the property's label in UI
        ''' components that read System.ComponentModel attributes. RadPropertyKey receives the same
        ''' view and column pair that the property filters on.
        ''' </summary>
        <RadPropertyKey(ViewTableName, "PackagingMaterialInventoryId")>
        <DisplayName("Packaging Material Inventory")>
        Public Property PackagingMaterialInventoryId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The getter returns the stored PackagingMaterialInventoryId, with 0 passed as the
                ' fallback; the operator only shapes the setter's description.
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "PackagingMaterialInventoryId", 0)

            End Get
            Set(value As Integer)
                Dim description As String = "Packaging Material Inventory " & arithOperator & " " & Convert.ToString(value)
                Me.SetFilter(ViewTableName, "PackagingMaterialInventoryId", DbType.Int32, value, arithOperator, description, "PackagingMaterialInventoryId")
            End Set
        End Property
        ''' <summary>
        ''' List view of the PackagingMaterialInventoryId filter. It returns a fresh empty list when
        ''' that filter is absent, and otherwise a new list with the stored value or values.
        ''' </summary>
        Public Property PackagingMaterialInventoryIds As List(Of Object)
            Get
                Dim filter As FilterParameter = Me.GetFilterParameter(ViewTableName, "PackagingMaterialInventoryId")

                If filter Is Nothing Then
                    Return New List(Of Object)
                End If

                'This converts différent input values to List(of object) 
                'Required to simplify saving of report favourites
                'E.g. Given Filter Value = {8332,8331,8317}
                'or = 8332
                'or = {8332}
                'This procedure will always return {8332,8331,8317} or {8332}
                Dim result As New List(Of Object)
                If TypeOf filter.FieldValue Is IList Then
                    For Each value In CType(filter.FieldValue, IList)
                        Dim scalarValue = value
                        result.Add(scalarValue)
                    Next
                Else
                    result.Add(filter.FieldValue)
                End If

                Return result
            End Get
            Set(value As List(Of Object))
                Me.SetFilter(ViewTableName, "PackagingMaterialInventoryId", DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Codes {"P1"} give "Packaging Material Inventory = (P1)"; Nothing or empty codes store
        ''' the filter with no description.
        ''' </summary>
        Public Sub SetPackagingMaterialInventoryIds(values As List(Of Object),
                                   codes As List(Of Object))

            Dim description As String

            If codes IsNot Nothing Then

                description = String.Join(", ", codes)

                If Len(description) > 0 Then
                    description = "Packaging Material Inventory = (" & description & ")"
                End If
            Else
                description = String.Empty
            End If
            Me.SetFilter(ViewTableName, "PackagingMaterialInventoryId", DbType.Int32, values, "=", description, "PackagingMaterialInventoryId")
        End Sub

        ''' <summary>
        ''' A Decimal filter with DbType.Decimal; with "&gt;=" and description "10" the text reads
        ''' "Available Stock&gt;= 10".
        ''' </summary>
        Public Sub SetAvailableStock(value As Decimal,
                             description As String,
                             Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "AvailableStock", DbType.Decimal, value, arithOperator, "Available Stock" & arithOperator & " " & description, "AvailableStock")
        End Sub

        ''' <summary>
        ''' The getter passes 0 as its fallback, so an unset AvailableStock reads the same as a
        ''' filter on zero stock.
        ''' </summary>
        Public Property AvailableStock(Optional arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(ViewTableName, "AvailableStock", 0)

            End Get
            Set(value As Decimal)
                ' Convert.ToString on a Decimal uses the current culture, so the decimal separator
                ' in the description can differ between machines.
                Dim description As String = "Available Stock " & arithOperator & " " & Convert.ToString(value)
                Me.SetFilter(ViewTableName, "AvailableStock", DbType.Decimal, value, arithOperator, description, "AvailableStock")
            End Set
        End Property

        ''' <summary>
        ''' Single-value FacilityId filter; the caller's description follows "Facility" and the
        ''' operator.
        ''' </summary>
        Public Sub SetFacilityId(value As Integer,
                             description As String,
                             Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "FacilityId", DbType.Int32, value, arithOperator, "Facility" & arithOperator & " " & description, "FacilityId")
        End Sub

        ''' <summary>
        ''' The getter returns the stored FacilityId, with 0 passed as the fallback, whatever
        ''' operator is passed in.
        ''' </summary>
        Public Property FacilityId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "FacilityId", 0)

            End Get
            Set(value As Integer)
                Dim description As String = "Facility " & arithOperator & " " & Convert.ToString(value)
                Me.SetFilter(ViewTableName, "FacilityId", DbType.Int32, value, arithOperator, description, "FacilityId")
            End Set
        End Property
        ''' <summary>
        ''' List view of the FacilityId filter, which is reshaped the same way as
        ''' PackagingMaterialInventoryIds.
        ''' </summary>
        Public Property FacilityIds As List(Of Object)
            Get
                Dim filter As FilterParameter = Me.GetFilterParameter(ViewTableName, "FacilityId")

                If filter Is Nothing Then
                    Return New List(Of Object)
                End If

                'This converts différent input values to List(of object) 
                'Required to simplify saving of report favourites
                'E.g. Given Filter Value = {8332,8331,8317}
                'or = 8332
                'or = {8332}
                'This procedure will always return {8332,8331,8317} or {8332}
                Dim result As New List(Of Object)
                If TypeOf filter.FieldValue Is IList Then
                    For Each value In CType(filter.FieldValue, IList)
                        Dim scalarValue = value
                        result.Add(scalarValue)
                    Next
                Else
                    result.Add(filter.FieldValue)
                End If

                Return result
            End Get
            Set(value As List(Of Object))
                ' Replaces the FacilityId filter with the list under "=" and stores no
                ' description; SetFacilityIds also records readable codes.
                Me.SetFilter(ViewTableName, "FacilityId", DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Builds "Facility = (...)" from the joined codes when they produce any text, and
        ''' otherwise stores an empty description.
        ''' </summary>
        Public Sub SetFacilityIds(values As List(Of Object),
                                   codes As List(Of Object))

            Dim description As String

            If codes IsNot Nothing Then

                description = String.Join(", ", codes)

                If Len(description) > 0 Then
                    description = "Facility = (" & description & ")"
                End If
            Else
                description = String.Empty
            End If
            Me.SetFilter(ViewTableName, "FacilityId", DbType.Int32, values, "=", description, "FacilityId")
        End Sub

        ''' <summary>
        ''' A string filter on FacilityCode; the label and operator are joined without a space, as
        ''' in "Facility Code= X".
        ''' </summary>
        Public Sub SetFacilityCode(value As String,
                             description As String,
                             Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "FacilityCode", DbType.String, value, arithOperator, "Facility Code" & arithOperator & " " & description, "FacilityCode")
        End Sub

        ''' <summary>
        ''' The getter passes String.Empty as its fallback and ignores the operator argument.
        ''' </summary>
        Public Property FacilityCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "FacilityCode", String.Empty)

            End Get
            Set(value As String)
                Dim description As String = "Facility Code " & arithOperator & " " & Convert.ToString(value)
                Me.SetFilter(ViewTableName, "FacilityCode", DbType.String, value, arithOperator, description, "FacilityCode")
            End Set
        End Property

        ''' <summary>
        ''' A string filter on FacilityDescription that is built the same way as FacilityCode.
        ''' </summary>
        Public Sub SetFacilityDescription(value As String,
                             description As String,
                             Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "FacilityDescription", DbType.String, value, arithOperator, "Facility Description" & arithOperator & " " & description, "FacilityDescription")
        End Sub

        Public Property FacilityDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "FacilityDescription", String.Empty)

            End Get
            Set(value As String)
                Dim description As String = "Facility Description " & arithOperator & " " & Convert.ToString(value)
                Me.SetFilter(ViewTableName, "FacilityDescription", DbType.String, value, arithOperator, description, "FacilityDescription")
            End Set
        End Property

        ''' <summary>
        ''' Single-value PackagingMaterialId filter; the caller's description follows "Packaging
        ''' Material" and the operator.
        ''' </summary>
        Public Sub SetPackagingMaterialId(value As Integer,
                             description As String,
                             Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PackagingMaterialId", DbType.Int32, value, arithOperator, "Packaging Material" & arithOperator & " " & description, "PackagingMaterialId")
        End Sub

        ''' <summary>
        ''' The getter returns the stored PackagingMaterialId, with 0 passed as the fallback; the
        ''' setter builds its description from the raw number.
        ''' </summary>
        Public Property PackagingMaterialId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "PackagingMaterialId", 0)

            End Get
            Set(value As Integer)
                Dim description As String = "Packaging Material " & arithOperator & " " & Convert.ToString(value)
                Me.SetFilter(ViewTableName, "PackagingMaterialId", DbType.Int32, value, arithOperator, description, "PackagingMaterialId")
            End Set
        End Property
        ''' <summary>
        ''' List view of the PackagingMaterialId filter. It also reads back a single value stored
        ''' through PackagingMaterialId, since both use the same column.
        ''' </summary>
        Public Property PackagingMaterialIds As List(Of Object)
            Get
                Dim filter As FilterParameter = Me.GetFilterParameter(ViewTableName, "PackagingMaterialId")

                If filter Is Nothing Then
                    Return New List(Of Object)
                End If

                'This converts différent input values to List(of object) 
                'Required to simplify saving of report favourites
                'E.g. Given Filter Value = {8332,8331,8317}
                'or = 8332
                'or = {8332}
                'This procedure will always return {8332,8331,8317} or {8332}
                Dim result As New List(Of Object)
                If TypeOf filter.FieldValue Is IList Then
                    For Each value In CType(filter.FieldValue, IList)
                        Dim scalarValue = value
                        result.Add(scalarValue)
                    Next
                Else
                    result.Add(filter.FieldValue)
                End If

                Return result
            End Get
            Set(value As List(Of Object))
                ' Stores the list under "=" with no description, replacing any single-value
                ' PackagingMaterialId filter stored earlier.
                Me.SetFilter(ViewTableName, "PackagingMaterialId", DbType.Int32, value, "=")
            End Set
        End Property

    End Class

#End Region

End Class
