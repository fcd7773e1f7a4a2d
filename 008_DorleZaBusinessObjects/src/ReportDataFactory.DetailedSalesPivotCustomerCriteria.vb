' Builds the filter criteria for a detailed sales pivot report, with one group of members for each
' view column a caller can filter on, such as handling units, products, customers, customer
' groups, product sizes, weights, revenue and quantity. Each member passes its column name, a
' DbType and an operator to the inherited SetFilter, so every criterion lives in the base class's
' store under ViewTableName plus that column name. The Set… methods also build a readable
' criterion text, while the plain property setters pass none. The …Ids properties and Set…Ids
' methods handle multi-value criteria, and the …_DataSource properties supply combo lists when
' mSysArgs is available.
Imports Torvovia.Core

Partial Public Class ReportDataFactory
	Implements Torvovia.Core.IReportDataFactory

	Partial Class DetailedSalesPivotReportCriteriaArguments
		Inherits Torvovia.Core.FilterArguments


		''' <summary>
		''' Stores a multi-value HandlingUnitId criterion from values and builds its display text
		''' from the parallel codes list. The codes are used only for the text, so their count and
		''' order are never checked against values.
		''' </summary>
		Public Sub SetHandlingUnitIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
			Dim lCritDesc As String

			' A Nothing codes list gives an empty description while still applying the values, so
			' a caller can filter without any display text.
			If codes Is Nothing Then
				lCritDesc = String.Empty

			Else
				' String.Join renders each code with its string form, so codes {"P1", "P2"} give
				' "P1, P2" and then "Handling Unit = (P1, P2)". An empty codes list joins to "",
				' fails the Len test and leaves the description empty.
				lCritDesc = String.Join(", ", codes)
				If Len(lCritDesc) > 0 Then lCritDesc = "Handling Unit = (" & lCritDesc & ")"

			End If

			' Uses the same table and column key as the HandlingUnitId reads, with the fixed "="
			' operator. The column name is passed a second time as the final argument, as in every
			' described SetFilter call here.
			Me.SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, values, "=", lCritDesc, "HandlingUnitId")
		End Sub


		''' <summary>
		''' Stores a single-value HandlingUnitTypeId criterion with a caller-chosen operator and a
		''' description built as label &amp; operator &amp; " " &amp; description. For example,
		''' "&gt;" and "Pallet" give "Handling Unit Type&gt; Pallet", with no space before the
		''' operator.
		''' </summary>
		Public Sub SetHandlingUnitTypeId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
			Me.SetFilter(ViewTableName, "HandlingUnitTypeId", DbType.Int32, value, arithOperator, "Handling Unit Type" & arithOperator & " " & description, "HandlingUnitTypeId")
		End Sub

		''' <summary>
		''' A parameterized property: the optional arithOperator affects only the setter, since the
		''' getter reads the stored value for the column whatever operator is passed.
		''' </summary>
		Public Property HandlingUnitTypeId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				' Passes 0 as the fallback for GetFilterValue. The shown code cannot tell an unset
				' criterion from one whose stored value is 0.
				Return Me.GetFilterValue(ViewTableName, "HandlingUnitTypeId", 0)
			End Get
			Set(ByVal value As Integer)
				' Unlike SetHandlingUnitTypeId, this passes no description, so a criterion set
				' through the property carries no display text of its own.
				Me.SetFilter(ViewTableName, "HandlingUnitTypeId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Returns Nothing before mSysArgs is set. Otherwise every read constructs a new
		''' HandlingUnitType and returns its combo list, so callers that bind repeatedly should keep
		''' the table rather than read this again.
		''' </summary>
		Public ReadOnly Property HandlingUnitType_DataSource() As DataTable
			Get
				If mSysArgs Is Nothing Then Return Nothing
				Return (New HandlingUnitType(mSysArgs)).FetchListForComboControl()
			End Get
		End Property

		''' <summary>
		''' Reads and writes the same "HandlingUnitTypeId" key as the single-value property and
		''' SetHandlingUnitTypeIds, so all of them act on one shared criterion.
		''' </summary>
		Public Property HandlingUnitTypeIds As List(Of Object)
			Get
				Dim lList As List(Of Object)

				' Gets the whole FilterParameter rather than its value, so that a missing
				' criterion can be told apart from one that is present.
				Dim lFilter As FilterParameter = Me.GetFilterParameter(ViewTableName, "HandlingUnitTypeId")
				' With no criterion set, returns a new empty list rather than Nothing, so callers
				' can enumerate the result without a null check.
				If lFilter Is Nothing Then Return New List(Of Object)
				lList = New List(Of Object)
				' Normalizes the stored value: any IList is copied element by element into a new
				' list, so changes to the returned list do not touch the stored value.
				If TypeOf (lFilter.FieldValue) Is IList Then
					For Each lValue As Object In CType(lFilter.FieldValue, IList)
						lList.Add(lValue)
					Next
				Else
					' A scalar value, such as one set through HandlingUnitTypeId or
					' SetHandlingUnitTypeId, comes back as a one-item list. A stored Nothing is
					' not an IList, so it comes back as a list holding one Nothing.
					lList.Add(lFilter.FieldValue)
				End If

				Return lList
			End Get
			Set(ByVal value As List(Of Object))
				' Always uses "=" and no description. For display text, use
				' SetHandlingUnitTypeIds, which writes the same key.
				Me.SetFilter(ViewTableName, "HandlingUnitTypeId", DbType.Int32, value, "=")
			End Set
		End Property

		''' <summary>
		''' Same pattern as SetHandlingUnitIds. For example, codes {"BOX"} give "Handling Unit Type
		''' = (BOX)", and a Nothing or empty codes list leaves the description empty.
		''' </summary>
		Public Sub SetHandlingUnitTypeIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
			Dim lCritDesc As String

			If codes Is Nothing Then
				lCritDesc = String.Empty

			Else
				lCritDesc = String.Join(", ", codes)
				If Len(lCritDesc) > 0 Then lCritDesc = "Handling Unit Type = (" & lCritDesc & ")"

			End If

			Me.SetFilter(ViewTableName, "HandlingUnitTypeId", DbType.Int32, values, "=", lCritDesc, "HandlingUnitTypeId")
		End Sub


		''' <summary>
		''' String criteria use DbType.AnsiString, and the operator is passed straight through, so
		''' any operator text the base class accepts can be used here.
		''' </summary>
		Public Sub SetHandlingUnitCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			Me.SetFilter(ViewTableName, "HandlingUnitCode", DbType.AnsiString, value, arithOperator, "Handling Unit Code" & arithOperator & " " & description, "HandlingUnitCode")
		End Sub

		''' <summary>
		''' The getter falls back to String.Empty, so an unset code and an empty-string code read
		''' the same way.
		''' </summary>
		Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(ViewTableName, "HandlingUnitCode", String.Empty)
			End Get
			Set(ByVal value As String)
				Me.SetFilter(ViewTableName, "HandlingUnitCode", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Same single-value pattern as SetHandlingUnitCode, applied to the PackNumber column.
		''' </summary>
		Public Sub SetPackNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			Me.SetFilter(ViewTableName, "PackNumber", DbType.AnsiString, value, arithOperator, "Pack Number" & arithOperator & " " & description, "PackNumber")
		End Sub

		Public Property PackNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(ViewTableName, "PackNumber", String.Empty)
			End Get
			Set(ByVal value As String)
				Me.SetFilter(ViewTableName, "PackNumber", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Decimal criteria use DbType.Decimal. For example, value 500, "&gt;=" and description
		''' "500" give "Actual Total Kgs&gt;= 500".
		''' </summary>
		Public Sub SetActualTotalKgs(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
			Me.SetFilter(ViewTableName, "ActualTotalKgs", DbType.Decimal, value, arithOperator, "Actual Total Kgs" & arithOperator & " " & description, "ActualTotalKgs")
		End Sub

		''' <summary>
		''' The getter falls back to 0D, so reading an unset weight criterion returns zero.
		''' </summary>
		Public Property ActualTotalKgs(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return Me.GetFilterValue(ViewTableName, "ActualTotalKgs", 0D)
			End Get
			Set(ByVal value As Decimal)
				Me.SetFilter(ViewTableName, "ActualTotalKgs", DbType.Decimal, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Single-value product criterion. It shares the "ProductId" key with ProductIds and
		''' SetProductIds, so a value set here comes back from ProductIds as a one-item list.
		''' </summary>
		Public Sub SetProductId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
			Me.SetFilter(ViewTableName, "ProductId", DbType.Int32, value, arithOperator, "Product" & arithOperator & " " & description, "ProductId")
		End Sub

		Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(ViewTableName, "ProductId", 0)
			End Get
			Set(ByVal value As Integer)
				Me.SetFilter(ViewTableName, "ProductId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Same as HandlingUnitType_DataSource: Nothing until mSysArgs is set, and a new Product
		''' instance is constructed on each read.
		''' </summary>
		Public ReadOnly Property Product_DataSource() As DataTable
			Get
				If mSysArgs Is Nothing Then Return Nothing
				Return (New Product(mSysArgs)).FetchListForComboControl()
			End Get
		End Property

		''' <summary>
		''' Same normalization as HandlingUnitTypeIds: empty list when the criterion is absent, an
		''' element copy when the stored value is an IList, and a one-item list otherwise.
		''' </summary>
		Public Property ProductIds As List(Of Object)
			Get
				Dim lList As List(Of Object)

				Dim lFilter As FilterParameter = Me.GetFilterParameter(ViewTableName, "ProductId")
				If lFilter Is Nothing Then Return New List(Of Object)
				lList = New List(Of Object)
				If TypeOf (lFilter.FieldValue) Is IList Then
					For Each lValue As Object In CType(lFilter.FieldValue, IList)
						lList.Add(lValue)
					Next
				Else
					lList.Add(lFilter.FieldValue)
				End If

				Return lList
			End Get
			Set(ByVal value As List(Of Object))
				Me.SetFilter(ViewTableName, "ProductId", DbType.Int32, value, "=")
			End Set
		End Property

		''' <summary>
		''' Builds "Product = (…)" from the joined codes. The values are stored whether or not any
		''' description results.
		''' </summary>
		Public Sub SetProductIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
			Dim lCritDesc As String

			If codes Is Nothing Then
				lCritDesc = String.Empty

			Else
				lCritDesc = String.Join(", ", codes)
				If Len(lCritDesc) > 0 Then lCritDesc = "Product = (" & lCritDesc & ")"

			End If

			Me.SetFilter(ViewTableName, "ProductId", DbType.Int32, values, "=", lCritDesc, "ProductId")
		End Sub


		''' <summary>
		''' Same decimal pattern as SetActualTotalKgs, applied to the TotalKgs column.
		''' </summary>
		Public Sub SetTotalKgs(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
			Me.SetFilter(ViewTableName, "TotalKgs", DbType.Decimal, value, arithOperator, "Total Kgs" & arithOperator & " " & description, "TotalKgs")
		End Sub

		Public Property TotalKgs(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return Me.GetFilterValue(ViewTableName, "TotalKgs", 0D)
			End Get
			Set(ByVal value As Decimal)
				Me.SetFilter(ViewTableName, "TotalKgs", DbType.Decimal, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' The column key is the literal "CustomerID", with capital "ID", and every customer-id
		''' member here uses that exact spelling. A new accessor must match it to reach the same
		''' criterion.
		''' </summary>
		Public Sub SetCustomerId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
			Me.SetFilter(ViewTableName, "CustomerID", DbType.Int32, value, arithOperator, "Customer" & arithOperator & " " & description, "CustomerID")
		End Sub

		Public Property CustomerId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				' A fallback of 0 means an unset customer filter reads as 0.
				Return Me.GetFilterValue(ViewTableName, "CustomerID", 0)
			End Get
			Set(ByVal value As Integer)
				Me.SetFilter(ViewTableName, "CustomerID", DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Returns a customer combo list only when mSysArgs is set, and builds a new Customer
		''' object on each read.
		''' </summary>
		Public ReadOnly Property Customer_DataSource() As DataTable
			Get
				If mSysArgs Is Nothing Then Return Nothing
				Return (New Customer(mSysArgs)).FetchListForComboControl()
			End Get
		End Property

		''' <summary>
		''' Multi-value view of the "CustomerID" criterion. A single value set through CustomerId or
		''' SetCustomerId comes back as a one-item list.
		''' </summary>
		Public Property CustomerIds As List(Of Object)
			Get
				Dim lList As List(Of Object)

				Dim lFilter As FilterParameter = Me.GetFilterParameter(ViewTableName, "CustomerID")
				If lFilter Is Nothing Then Return New List(Of Object)
				lList = New List(Of Object)
				If TypeOf (lFilter.FieldValue) Is IList Then
					For Each lValue As Object In CType(lFilter.FieldValue, IList)
						lList.Add(lValue)
					Next
				Else
					lList.Add(lFilter.FieldValue)
				End If

				Return lList
			End Get
			Set(ByVal value As List(Of Object))
				Me.SetFilter(ViewTableName, "CustomerID", DbType.Int32, value, "=")
			End Set
		End Property

		''' <summary>
		''' Writes the same "CustomerID" key as SetCustomerId, with "Customer = (codes)" as its
		''' description. For example, codes {"C01", "C07"} give "Customer = (C01, C07)".
		''' </summary>
		Public Sub SetCustomerIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
			Dim lCritDesc As String

			If codes Is Nothing Then
				lCritDesc = String.Empty

			Else
				lCritDesc = String.Join(", ", codes)
				If Len(lCritDesc) > 0 Then lCritDesc = "Customer = (" & lCritDesc & ")"

			End If

			Me.SetFilter(ViewTableName, "CustomerID", DbType.Int32, values, "=", lCritDesc, "CustomerID")
		End Sub


		''' <summary>
		''' Single-value string criterion on CustomerCode, described as "Customer Code" &amp;
		''' operator &amp; " " &amp; description.
		''' </summary>
		Public Sub SetCustomerCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			Me.SetFilter(ViewTableName, "CustomerCode", DbType.AnsiString, value, arithOperator, "Customer Code" & arithOperator & " " & description, "CustomerCode")
		End Sub

		Public Property CustomerCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(ViewTableName, "CustomerCode", String.Empty)
			End Get
			Set(ByVal value As String)
				Me.SetFilter(ViewTableName, "CustomerCode", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' The TcEs method names map to the upper-case column key "TCEs", which is used unchanged
		''' in the description text.
		''' </summary>
		Public Sub SetTcEs(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
			Me.SetFilter(ViewTableName, "TCEs", DbType.Decimal, value, arithOperator, "TCEs" & arithOperator & " " & description, "TCEs")
		End Sub

		Public Property TcEs(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return Me.GetFilterValue(ViewTableName, "TCEs", 0D)
			End Get
			Set(ByVal value As Decimal)
				Me.SetFilter(ViewTableName, "TCEs", DbType.Decimal, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Same single-value string pattern, applied to the CustomerDescription column.
		''' </summary>
		Public Sub SetCustomerDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			Me.SetFilter(ViewTableName, "CustomerDescription", DbType.AnsiString, value, arithOperator, "Customer Description" & arithOperator & " " & description, "CustomerDescription")
		End Sub

		Public Property CustomerDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(ViewTableName, "CustomerDescription", String.Empty)
			End Get
			Set(ByVal value As String)
				Me.SetFilter(ViewTableName, "CustomerDescription", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Uses the key "CustomerGroupID", again with a capital "ID", which CustomerGroupIds and
		''' SetCustomerGroupIds share.
		''' </summary>
		Public Sub SetCustomerGroupId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
			Me.SetFilter(ViewTableName, "CustomerGroupID", DbType.Int32, value, arithOperator, "Customer Group" & arithOperator & " " & description, "CustomerGroupID")
		End Sub

		Public Property CustomerGroupId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(ViewTableName, "CustomerGroupID", 0)
			End Get
			Set(ByVal value As Integer)
				Me.SetFilter(ViewTableName, "CustomerGroupID", DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Nothing until mSysArgs is set. After that, each read constructs a CustomerGroup and
		''' fetches its combo list.
		''' </summary>
		Public ReadOnly Property CustomerGroup_DataSource() As DataTable
			Get
				If mSysArgs Is Nothing Then Return Nothing
				Return (New CustomerGroup(mSysArgs)).FetchListForComboControl()
			End Get
		End Property

		''' <summary>
		''' Same normalization as the other …Ids getters, applied to the "CustomerGroupID"
		''' criterion.
		''' </summary>
		Public Property CustomerGroupIds As List(Of Object)
			Get
				Dim lList As List(Of Object)

				Dim lFilter As FilterParameter = Me.GetFilterParameter(ViewTableName, "CustomerGroupID")
				If lFilter Is Nothing Then Return New List(Of Object)
				lList = New List(Of Object)
				If TypeOf (lFilter.FieldValue) Is IList Then
					For Each lValue As Object In CType(lFilter.FieldValue, IList)
						lList.Add(lValue)
					Next
				Else
					lList.Add(lFilter.FieldValue)
				End If

				Return lList
			End Get
			Set(ByVal value As List(Of Object))
				Me.SetFilter(ViewTableName, "CustomerGroupID", DbType.Int32, value, "=")
			End Set
		End Property

		''' <summary>
		''' Builds "Customer Group = (…)" from the codes, or an empty description when codes is
		''' Nothing or joins to an empty string.
		''' </summary>
		Public Sub SetCustomerGroupIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
			Dim lCritDesc As String

			If codes Is Nothing Then
				lCritDesc = String.Empty

			Else
				lCritDesc = String.Join(", ", codes)
				If Len(lCritDesc) > 0 Then lCritDesc = "Customer Group = (" & lCritDesc & ")"

			End If

			Me.SetFilter(ViewTableName, "CustomerGroupID", DbType.Int32, values, "=", lCritDesc, "CustomerGroupID")
		End Sub


		''' <summary>
		''' Single-value string criterion on the CustomerGroupCode column.
		''' </summary>
		Public Sub SetCustomerGroupCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			Me.SetFilter(ViewTableName, "CustomerGroupCode", DbType.AnsiString, value, arithOperator, "Customer Group Code" & arithOperator & " " & description, "CustomerGroupCode")
		End Sub

		Public Property CustomerGroupCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(ViewTableName, "CustomerGroupCode", String.Empty)
			End Get
			Set(ByVal value As String)
				Me.SetFilter(ViewTableName, "CustomerGroupCode", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Single-value string criterion on the CustomerGroupDescription column.
		''' </summary>
		Public Sub SetCustomerGroupDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			Me.SetFilter(ViewTableName, "CustomerGroupDescription", DbType.AnsiString, value, arithOperator, "Customer Group Description" & arithOperator & " " & description, "CustomerGroupDescription")
		End Sub

		Public Property CustomerGroupDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(ViewTableName, "CustomerGroupDescription", String.Empty)
			End Get
			Set(ByVal value As String)
				Me.SetFilter(ViewTableName, "CustomerGroupDescription", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Single-value product size criterion. It shares the "ProductSizeId" key with
		''' ProductSizeIds and SetProductSizeIds.
		''' </summary>
		Public Sub SetProductSizeId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
			Me.SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, value, arithOperator, "Product Size" & arithOperator & " " & description, "ProductSizeId")
		End Sub

		Public Property ProductSizeId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(ViewTableName, "ProductSizeId", 0)
			End Get
			Set(ByVal value As Integer)
				Me.SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Same mSysArgs guard, with a new ProductSize constructed on each read.
		''' </summary>
		Public ReadOnly Property ProductSize_DataSource() As DataTable
			Get
				If mSysArgs Is Nothing Then Return Nothing
				Return (New ProductSize(mSysArgs)).FetchListForComboControl()
			End Get
		End Property

		''' <summary>
		''' Returns the ProductSizeId criterion as a list: empty when unset, copied when the stored
		''' value is an IList, and wrapped otherwise.
		''' </summary>
		Public Property ProductSizeIds As List(Of Object)
			Get
				Dim lList As List(Of Object)

				Dim lFilter As FilterParameter = Me.GetFilterParameter(ViewTableName, "ProductSizeId")
				If lFilter Is Nothing Then Return New List(Of Object)
				lList = New List(Of Object)
				If TypeOf (lFilter.FieldValue) Is IList Then
					For Each lValue As Object In CType(lFilter.FieldValue, IList)
						lList.Add(lValue)
					Next
				Else
					lList.Add(lFilter.FieldValue)
				End If

				Return lList
			End Get
			Set(ByVal value As List(Of Object))
				Me.SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, value, "=")
			End Set
		End Property

		''' <summary>
		''' Builds "Product Size = (…)" from the codes, then stores the values under "ProductSizeId"
		''' with "=".
		''' </summary>
		Public Sub SetProductSizeIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
			Dim lCritDesc As String

			If codes Is Nothing Then
				lCritDesc = String.Empty

			Else
				lCritDesc = String.Join(", ", codes)
				If Len(lCritDesc) > 0 Then lCritDesc = "Product Size = (" & lCritDesc & ")"

			End If

			Me.SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, values, "=", lCritDesc, "ProductSizeId")
		End Sub


		''' <summary>
		''' Single-value string criterion on the ProductSizeCode column.
		''' </summary>
		Public Sub SetProductSizeCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			Me.SetFilter(ViewTableName, "ProductSizeCode", DbType.AnsiString, value, arithOperator, "Product Size Code" & arithOperator & " " & description, "ProductSizeCode")
		End Sub

		Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(ViewTableName, "ProductSizeCode", String.Empty)
			End Get
			Set(ByVal value As String)
				Me.SetFilter(ViewTableName, "ProductSizeCode", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Single-value string criterion on the ProductSizeDescription column.
		''' </summary>
		Public Sub SetProductSizeDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			Me.SetFilter(ViewTableName, "ProductSizeDescription", DbType.AnsiString, value, arithOperator, "Product Size Description" & arithOperator & " " & description, "ProductSizeDescription")
		End Sub

		Public Property ProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(ViewTableName, "ProductSizeDescription", String.Empty)
			End Get
			Set(ByVal value As String)
				Me.SetFilter(ViewTableName, "ProductSizeDescription", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Decimal revenue criterion. For example, "&lt;" with description "1000" gives
		''' "Revenue&lt; 1000".
		''' </summary>
		Public Sub SetRevenue(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
			Me.SetFilter(ViewTableName, "Revenue", DbType.Decimal, value, arithOperator, "Revenue" & arithOperator & " " & description, "Revenue")
		End Sub

		Public Property Revenue(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return Me.GetFilterValue(ViewTableName, "Revenue", 0D)
			End Get
			Set(ByVal value As Decimal)
				Me.SetFilter(ViewTableName, "Revenue", DbType.Decimal, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Decimal criterion on the Quantity column. The getter falls back to 0D, like the other
		''' decimal fields.
		''' </summary>
		Public Sub SetQuantity(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
			Me.SetFilter(ViewTableName, "Quantity", DbType.Decimal, value, arithOperator, "Quantity" & arithOperator & " " & description, "Quantity")
		End Sub

		Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return Me.GetFilterValue(ViewTableName, "Quantity", 0D)
			End Get
			Set(ByVal value As Decimal)
				Me.SetFilter(ViewTableName, "Quantity", DbType.Decimal, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Decimal criterion on the SpecWeight column, labelled "Spec Weight" in its description.
		''' </summary>
		Public Sub SetSpecWeight(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
			Me.SetFilter(ViewTableName, "SpecWeight", DbType.Decimal, value, arithOperator, "Spec Weight" & arithOperator & " " & description, "SpecWeight")
		End Sub

		Public Property SpecWeight(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return Me.GetFilterValue(ViewTableName, "SpecWeight", 0D)
			End Get
			Set(ByVal value As Decimal)
				Me.SetFilter(ViewTableName, "SpecWeight", DbType.Decimal, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' String criterion on the SupplierMarketerCode column. This group has no Id, Ids or
		''' data-source members, so it can only be filtered on its code or description text.
		''' </summary>
		Public Sub SetSupplierMarketerCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			Me.SetFilter(ViewTableName, "SupplierMarketerCode", DbType.AnsiString, value, arithOperator, "Supplier Marketer Code" & arithOperator & " " & description, "SupplierMarketerCode")
		End Sub

		Public Property SupplierMarketerCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(ViewTableName, "SupplierMarketerCode", String.Empty)
			End Get
			Set(ByVal value As String)
				Me.SetFilter(ViewTableName, "SupplierMarketerCode", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' String criterion on the SupplierMarketerDescription column, with the same description
		''' format as the other single-value setters.
		''' </summary>
		Public Sub SetSupplierMarketerDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			Me.SetFilter(ViewTableName, "SupplierMarketerDescription", DbType.AnsiString, value, arithOperator, "Supplier Marketer Description" & arithOperator & " " & description, "SupplierMarketerDescription")
		End Sub

		''' <summary>
		''' As with the other string properties, an unset criterion reads as String.Empty, and the
		''' operator argument matters only when setting.
		''' </summary>
		Public Property SupplierMarketerDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(ViewTableName, "SupplierMarketerDescription", String.Empty)
			End Get
			Set(ByVal value As String)
				Me.SetFilter(ViewTableName, "SupplierMarketerDescription", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

	End Class

End Class
