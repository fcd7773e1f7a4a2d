' Gives the in-transit report's criteria object typed accessors over the filter store it inherits
' from Torvovia.Core.FilterArguments. For each report field, the Set method, the scalar property
' and the list property all pass the same ViewTableName and field name, so they read and write one
' shared filter. When nothing is stored, scalar getters fall back to 0, an empty string,
' Date.MinValue or Decimal.Zero, and list getters return an empty list. The From/To date
' properties keep two separately named bounds on one field, and the _DataSource properties build
' pick lists through mSysArgs, returning Nothing while it is unset.
Partial Public Class ReportDataFactory
	Partial Public Class InTransitReportCriteriaArguments
		Inherits Torvovia.Core.FilterArguments

#Region " Product "

		''' <summary>
		''' Stores a single product filter whose display text comes from the caller's description
		''' rather than the id. The operator sits directly after the label with no space, so
		''' operator "=" and description "Apples" give "Product= Apples".
		''' </summary>
		Public Sub SetProductId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
			Me.SetFilter(ViewTableName, "ProductId", DbType.Int32, value, arithOperator, "Product" & arithOperator & " " & description, "ProductId")
		End Sub

		''' <summary>
		''' The arithOperator argument only matters to the setter. The getter ignores it and returns
		''' the stored value whatever operator it was saved with.
		''' </summary>
		Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				' Falls back to 0 when no ProductId filter is stored, so a stored id of 0 reads
				' the same as no filter at all.
				Return Me.GetFilterValue(Of Integer)(ViewTableName, "ProductId", 0)
			End Get
			Set(ByVal value As Integer)
				' The display text is built from the numeric id, not a name: assigning 5 with the
				' default operator stores "Product = 5", with spaces on both sides of the
				' operator.
				Me.SetFilter(ViewTableName, "ProductId", DbType.Int32, value, arithOperator, "Product " & arithOperator & " " & Convert.ToString(value), "ProductId")
			End Set
		End Property

		''' <summary>
		''' Each read constructs a new Product and fetches its combo list again, and nothing is
		''' cached here. It returns Nothing until mSysArgs has been supplied.
		''' </summary>
		Public ReadOnly Property Product_DataSource As DataTable
			Get
				Dim result As DataTable
				' Without system arguments there is nothing to build the business object from, so
				' binding code must cope with a Nothing source.
				If mSysArgs Is Nothing Then
					result = Nothing
				Else
					result = New Product(mSysArgs).FetchListForComboControl()
				End If
				Return result
			End Get
		End Property

		''' <summary>
		''' Reads the ProductId filter as a list whatever form it was stored in, so it works after
		''' SetProductId as well as after SetProductIds.
		''' </summary>
		Public Property ProductIds As List(Of Object)
			Get
				Dim result As List(Of Object)
				Dim param As Torvovia.Core.FilterParameter = Me.GetFilterParameter(ViewTableName, "ProductId")
				Dim values As List(Of Object)
				' An absent filter becomes a fresh empty list, never Nothing, so callers can
				' enumerate the result without a null check.
				If param Is Nothing Then
					result = New List(Of Object)
				Else
					values = New List(Of Object)
					' A list-valued filter, as written by SetProductIds or this property's setter,
					' is copied item by item into a new list. Adding to or removing from the
					' returned list therefore leaves the stored filter unchanged.
					If TypeOf param.FieldValue Is IList Then
						For Each item As Object In CType(param.FieldValue, IList)
							values.Add(item)
						Next
					Else
						' A scalar value, as stored by SetProductId or the ProductId setter, is
						' wrapped as a single item: a stored 5 reads back as {5}.
						values.Add(param.FieldValue)
					End If
					result = values
				End If
				Return result
			End Get
			Set(ByVal value As List(Of Object))
				' Uses the shorter SetFilter overload, which is given no description or parameter
				' name. Use SetProductIds when display text is needed.
				Me.SetFilter(ViewTableName, "ProductId", DbType.Int32, value, "=")
			End Set
		End Property

		''' <summary>
		''' values and codes are independent arguments: values become the filter and codes only feed
		''' the display text. Nothing checks that the two lists match in length or order.
		''' </summary>
		Public Sub SetProductIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
			Dim description As String
			If codes IsNot Nothing Then
				' The codes are joined in list order with a comma and a space, so {"A", "B"}
				' becomes "A, B".
				description = String.Join(Of Object)(", ", codes)
				' An empty codes list joins to an empty string and is left empty, so no "Product =
				' ()" text is produced. {"A", "B"} yields "Product = (A, B)".
				If Len(description) > 0 Then
					description = "Product = (" & description & ")"
				End If
			Else
				description = String.Empty
			End If
			' The operator is fixed at "=" for a list of ids; the same ProductId field is used as
			' in the scalar members.
			Me.SetFilter(ViewTableName, "ProductId", DbType.Int32, values, "=", description, "ProductId")
		End Sub

#End Region

#Region " Produce "

		''' <summary>
		''' Same shape as SetProductId but on the ProduceId field. Operator "&lt;&gt;" with
		''' description "Citrus" gives "Produce&lt;&gt; Citrus".
		''' </summary>
		Public Sub SetProduceId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
			Me.SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, arithOperator, "Produce" & arithOperator & " " & description, "ProduceId")
		End Sub

		''' <summary>
		''' The getter returns 0 when unset, and the setter records the id itself in the display
		''' text.
		''' </summary>
		Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(ViewTableName, "ProduceId", 0)
			End Get
			Set(ByVal value As Integer)
				Me.SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, arithOperator, "Produce " & arithOperator & " " & Convert.ToString(value), "ProduceId")
			End Set
		End Property

		''' <summary>
		''' Builds a new Produce list on every read, or returns Nothing while mSysArgs is unset.
		''' </summary>
		Public ReadOnly Property Produce_DataSource As DataTable
			Get
				Dim result As DataTable
				If mSysArgs Is Nothing Then
					result = Nothing
				Else
					result = New Produce(mSysArgs).FetchListForComboControl()
				End If
				Return result
			End Get
		End Property

		''' <summary>
		''' Follows the same rules as ProductIds: an absent filter gives an empty list, a stored
		''' list is copied, and a scalar becomes one item.
		''' </summary>
		Public Property ProduceIds As List(Of Object)
			Get
				Dim result As List(Of Object)
				Dim param As Torvovia.Core.FilterParameter = Me.GetFilterParameter(ViewTableName, "ProduceId")
				Dim values As List(Of Object)
				If param Is Nothing Then
					result = New List(Of Object)
				Else
					values = New List(Of Object)
					If TypeOf param.FieldValue Is IList Then
						For Each item As Object In CType(param.FieldValue, IList)
							values.Add(item)
						Next
					Else
						values.Add(param.FieldValue)
					End If
					result = values
				End If
				Return result
			End Get
			Set(ByVal value As List(Of Object))
				Me.SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, "=")
			End Set
		End Property

		''' <summary>
		''' An empty or null codes list leaves the description empty, while {"X"} yields "Produce =
		''' (X)".
		''' </summary>
		Public Sub SetProduceIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
			Dim description As String
			If codes IsNot Nothing Then
				description = String.Join(Of Object)(", ", codes)
				If Len(description) > 0 Then
					description = "Produce = (" & description & ")"
				End If
			Else
				description = String.Empty
			End If
			Me.SetFilter(ViewTableName, "ProduceId", DbType.Int32, values, "=", description, "ProduceId")
		End Sub

		''' <summary>
		''' A string filter; the operator is passed through unchanged, so a caller may supply any
		''' operator the base class accepts for DbType.String.
		''' </summary>
		Public Sub SetProduceCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			Me.SetFilter(ViewTableName, "ProduceCode", DbType.String, value, arithOperator, "Produce Code" & arithOperator & " " & description, "ProduceCode")
		End Sub

		''' <summary>
		''' Unset reads as String.Empty, which cannot be told apart from a filter on an empty code.
		''' </summary>
		Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(ViewTableName, "ProduceCode", String.Empty)
			End Get
			Set(ByVal value As String)
				Me.SetFilter(ViewTableName, "ProduceCode", DbType.String, value, arithOperator, "Produce Code " & arithOperator & " " & Convert.ToString(value), "ProduceCode")
			End Set
		End Property

		''' <summary>
		''' Works like the produce code setter but on the ProduceDescription field, with the
		''' caller's own description text.
		''' </summary>
		Public Sub SetProduceDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			Me.SetFilter(ViewTableName, "ProduceDescription", DbType.String, value, arithOperator, "Produce Description" & arithOperator & " " & description, "ProduceDescription")
		End Sub

		Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(ViewTableName, "ProduceDescription", String.Empty)
			End Get
			Set(ByVal value As String)
				Me.SetFilter(ViewTableName, "ProduceDescription", DbType.String, value, arithOperator, "Produce Description " & arithOperator & " " & Convert.ToString(value), "ProduceDescription")
			End Set
		End Property

#End Region

#Region " Size "

		''' <summary>
		''' An integer filter with no list or pick-list companion, unlike the id fields above.
		''' </summary>
		Public Sub SetSize(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
			Me.SetFilter(ViewTableName, "Size", DbType.Int32, value, arithOperator, "Size" & arithOperator & " " & description, "Size")
		End Sub

		''' <summary>
		''' Reads 0 when unset. Assigning 10 with operator "&gt;=" stores "Size &gt;= 10".
		''' </summary>
		Public Property Size(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(ViewTableName, "Size", 0)
			End Get
			Set(ByVal value As Integer)
				Me.SetFilter(ViewTableName, "Size", DbType.Int32, value, arithOperator, "Size " & arithOperator & " " & Convert.ToString(value), "Size")
			End Set
		End Property

#End Region

#Region " Estimated Arrival Date "

		''' <summary>
		''' Stores one dated comparison on EstimatedArrivalDate; a range needs
		''' SetEstimatedArrivalDateDateRange or the From/To properties instead.
		''' </summary>
		Public Sub SetEstimatedArrivalDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
			Me.SetFilter(ViewTableName, "EstimatedArrivalDate", DbType.DateTime, value, arithOperator, "Estimated Arrival Date" & arithOperator & " " & description, "EstimatedArrivalDate")
		End Sub

		''' <summary>
		''' The getter does not use the From/To bound names, so it reflects only a value stored
		''' under the plain field name.
		''' </summary>
		Public Property EstimatedArrivalDate(Optional ByVal arithOperator As String = "=") As Date
			Get
				' Date.MinValue is the unset marker here, unlike the From/To properties below.
				Return Me.GetFilterValue(Of Date)(ViewTableName, "EstimatedArrivalDate", Date.MinValue)
			End Get
			Set(ByVal value As Date)
				' Convert.ToString formats the full date and time in the current culture, so the
				' text may carry a time part that the From/To setters, which use
				' ToShortDateString, leave out.
				Me.SetFilter(ViewTableName, "EstimatedArrivalDate", DbType.DateTime, value, arithOperator, "Estimated Arrival Date " & arithOperator & " " & Convert.ToString(value), "EstimatedArrivalDate")
			End Set
		End Property

		''' <summary>
		''' Reports whether the field has a dynamic filter, one identified by a type id rather than
		''' a fixed date.
		''' </summary>
		Public Function HasDynamicEstimatedArrivalDate() As Boolean
			Return Me.HasDynamicParameter(ViewTableName, "EstimatedArrivalDate")
		End Function

		''' <summary>
		''' Exposes the dynamic parameter type id for EstimatedArrivalDate as a string.
		''' </summary>
		Public Property EstimatedArrivalDateDynamicParameterTypeID As String
			Get
				Dim result As String
				Dim param As Torvovia.Core.DynamicFilterParameter = Me.GetDynamicFilterParameter(ViewTableName, "EstimatedArrivalDate")
				' Without a dynamic filter the getter returns String.Empty rather than Nothing.
				If param Is Nothing Then
					result = String.Empty
				Else
					result = param.DynamicParameterTypeID
				End If
				Return result
			End Get
			Set(ByVal value As String)
				' The setter turns the field into a dynamic filter of the given type, passing
				' DbType.DateTime and the field name as the parameter name.
				Me.SetDynamicFilter(ViewTableName, "EstimatedArrivalDate", DbType.DateTime, value, "EstimatedArrivalDate")
			End Set
		End Property

		''' <summary>
		''' Sets both bounds in one call, each with its own description text.
		''' </summary>
		Public Sub SetEstimatedArrivalDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
			' Both labels use ToShortDateString, so the text depends on the current culture and
			' drops any time of day.
			Me.SetDateRange(ViewTableName, "EstimatedArrivalDate", fromDate, toDate, "Estimated Arrival Date >= " & fromDate.ToShortDateString(), "Estimated Arrival Date <= " & toDate.ToShortDateString())
		End Sub

		''' <summary>
		''' Reads and writes only the lower bound, which is stored under the name from
		''' GetFromParameterName on the same field.
		''' </summary>
		Public Property FromEstimatedArrivalDate As Date
			Get
				' An unset bound reads as Torvovia.Interfaces.Constants.EmptyDateValue, not
				' Date.MinValue as the EstimatedArrivalDate property uses. Test against the
				' matching value.
				Return Me.GetFilterValue(Of Date)(ViewTableName, "EstimatedArrivalDate", MyBase.GetFromParameterName("EstimatedArrivalDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
			End Get
			Set(ByVal value As Date)
				' Always stores ">=" regardless of any operator used elsewhere on the field; the
				' description keeps only the date part.
				Me.SetFilter(ViewTableName, "EstimatedArrivalDate", DbType.DateTime, value, ">=", "Estimated Arrival Date >= " & value.ToShortDateString(), MyBase.GetFromParameterName("EstimatedArrivalDate"))
			End Set
		End Property

		''' <summary>
		''' The upper-bound counterpart, stored under the name from GetToParameterName.
		''' </summary>
		Public Property ToEstimatedArrivalDate As Date
			Get
				' Like the lower bound, an unset upper bound reads as EmptyDateValue.
				Return Me.GetFilterValue(Of Date)(ViewTableName, "EstimatedArrivalDate", MyBase.GetToParameterName("EstimatedArrivalDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
			End Get
			Set(ByVal value As Date)
				' Always stores "<=". Setting only this bound leaves the lower bound as it was.
				Me.SetFilter(ViewTableName, "EstimatedArrivalDate", DbType.DateTime, value, "<=", "Estimated Arrival Date <= " & value.ToShortDateString(), MyBase.GetToParameterName("EstimatedArrivalDate"))
			End Set
		End Property

#End Region

#Region " Price "

		''' <summary>
		''' A decimal filter built from the caller's description: operator "&gt;" with "ten" gives
		''' "Price&gt; ten".
		''' </summary>
		Public Sub SetPrice(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
			Me.SetFilter(ViewTableName, "Price", DbType.Decimal, value, arithOperator, "Price" & arithOperator & " " & description, "Price")
		End Sub

		''' <summary>
		''' The getter ignores arithOperator and returns the stored price.
		''' </summary>
		Public Property Price(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				' Decimal.Zero doubles as the unset value, so a filter on a zero price cannot be
				' told apart from no filter.
				Return Me.GetFilterValue(Of Decimal)(ViewTableName, "Price", Decimal.Zero)
			End Get
			Set(ByVal value As Decimal)
				' Convert.ToString uses current-culture formatting, so 12.5 may be shown with a
				' comma as the decimal separator.
				Me.SetFilter(ViewTableName, "Price", DbType.Decimal, value, arithOperator, "Price " & arithOperator & " " & Convert.ToString(value), "Price")
			End Set
		End Property

#End Region

#Region " Variety "

		''' <summary>
		''' Stores one variety filter on VarietyId; the text is label, operator, a space and the
		''' caller's description.
		''' </summary>
		Public Sub SetVarietyId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
			Me.SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, arithOperator, "Variety" & arithOperator & " " & description, "VarietyId")
		End Sub

		Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(ViewTableName, "VarietyId", 0)
			End Get
			Set(ByVal value As Integer)
				Me.SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, arithOperator, "Variety " & arithOperator & " " & Convert.ToString(value), "VarietyId")
			End Set
		End Property

		''' <summary>
		''' Builds a Variety pick list on every read, or returns Nothing while mSysArgs is unset.
		''' </summary>
		Public ReadOnly Property Variety_DataSource As DataTable
			Get
				Dim result As DataTable
				If mSysArgs Is Nothing Then
					result = Nothing
				Else
					result = New Variety(mSysArgs).FetchListForComboControl()
				End If
				Return result
			End Get
		End Property

		''' <summary>
		''' Like the other list getters, this never returns Nothing, and a single stored id comes
		''' back as a one-item list.
		''' </summary>
		Public Property VarietyIds As List(Of Object)
			Get
				Dim result As List(Of Object)
				Dim param As Torvovia.Core.FilterParameter = Me.GetFilterParameter(ViewTableName, "VarietyId")
				Dim values As List(Of Object)
				If param Is Nothing Then
					result = New List(Of Object)
				Else
					values = New List(Of Object)
					If TypeOf param.FieldValue Is IList Then
						For Each item As Object In CType(param.FieldValue, IList)
							values.Add(item)
						Next
					Else
						values.Add(param.FieldValue)
					End If
					result = values
				End If
				Return result
			End Get
			Set(ByVal value As List(Of Object))
				Me.SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, "=")
			End Set
		End Property

		''' <summary>
		''' Only non-empty codes produce "Variety = (...)" text; null or empty codes leave the
		''' description blank.
		''' </summary>
		Public Sub SetVarietyIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
			Dim description As String
			If codes IsNot Nothing Then
				description = String.Join(Of Object)(", ", codes)
				If Len(description) > 0 Then
					description = "Variety = (" & description & ")"
				End If
			Else
				description = String.Empty
			End If
			Me.SetFilter(ViewTableName, "VarietyId", DbType.Int32, values, "=", description, "VarietyId")
		End Sub

#End Region

#Region " Facility "

		''' <summary>
		''' Single facility filter on FacilityId.
		''' </summary>
		Public Sub SetFacilityId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
			Me.SetFilter(ViewTableName, "FacilityId", DbType.Int32, value, arithOperator, "Facility" & arithOperator & " " & description, "FacilityId")
		End Sub

		Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(ViewTableName, "FacilityId", 0)
			End Get
			Set(ByVal value As Integer)
				Me.SetFilter(ViewTableName, "FacilityId", DbType.Int32, value, arithOperator, "Facility " & arithOperator & " " & Convert.ToString(value), "FacilityId")
			End Set
		End Property

		''' <summary>
		''' Builds a Facility pick list on every read, or returns Nothing while mSysArgs is unset.
		''' </summary>
		Public ReadOnly Property Facility_DataSource As DataTable
			Get
				Dim result As DataTable
				If mSysArgs Is Nothing Then
					result = Nothing
				Else
					result = New Facility(mSysArgs).FetchListForComboControl()
				End If
				Return result
			End Get
		End Property

		''' <summary>
		''' Reads the FacilityId filter as a new list; editing the result does not change the
		''' filter.
		''' </summary>
		Public Property FacilityIds As List(Of Object)
			Get
				Dim result As List(Of Object)
				Dim param As Torvovia.Core.FilterParameter = Me.GetFilterParameter(ViewTableName, "FacilityId")
				Dim values As List(Of Object)
				If param Is Nothing Then
					result = New List(Of Object)
				Else
					values = New List(Of Object)
					If TypeOf param.FieldValue Is IList Then
						For Each item As Object In CType(param.FieldValue, IList)
							values.Add(item)
						Next
					Else
						values.Add(param.FieldValue)
					End If
					result = values
				End If
				Return result
			End Get
			Set(ByVal value As List(Of Object))
				Me.SetFilter(ViewTableName, "FacilityId", DbType.Int32, value, "=")
			End Set
		End Property

		''' <summary>
		''' Stores the values list under "=" and labels it from codes; {"F1", "F2"} yields "Facility
		''' = (F1, F2)".
		''' </summary>
		Public Sub SetFacilityIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
			Dim description As String
			If codes IsNot Nothing Then
				description = String.Join(Of Object)(", ", codes)
				If Len(description) > 0 Then
					description = "Facility = (" & description & ")"
				End If
			Else
				description = String.Empty
			End If
			Me.SetFilter(ViewTableName, "FacilityId", DbType.Int32, values, "=", description, "FacilityId")
		End Sub

#End Region

#Region " Transport Cost "

		''' <summary>
		''' Decimal filter on TransportCost with caller-supplied display text.
		''' </summary>
		Public Sub SetTransportCost(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
			Me.SetFilter(ViewTableName, "TransportCost", DbType.Decimal, value, arithOperator, "Transport Cost" & arithOperator & " " & description, "TransportCost")
		End Sub

		''' <summary>
		''' Reads Decimal.Zero when unset; the setter formats the amount with Convert.ToString.
		''' </summary>
		Public Property TransportCost(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return Me.GetFilterValue(Of Decimal)(ViewTableName, "TransportCost", Decimal.Zero)
			End Get
			Set(ByVal value As Decimal)
				Me.SetFilter(ViewTableName, "TransportCost", DbType.Decimal, value, arithOperator, "Transport Cost " & arithOperator & " " & Convert.ToString(value), "TransportCost")
			End Set
		End Property

#End Region

#Region " Pack Date "

		''' <summary>
		''' One dated comparison on PackDate; ranges go through SetPackDateDateRange or FromPackDate
		''' and ToPackDate.
		''' </summary>
		Public Sub SetPackDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
			Me.SetFilter(ViewTableName, "PackDate", DbType.DateTime, value, arithOperator, "Pack Date" & arithOperator & " " & description, "PackDate")
		End Sub

		Public Property PackDate(Optional ByVal arithOperator As String = "=") As Date
			Get
				' Date.MinValue marks an unset PackDate here, while FromPackDate and ToPackDate
				' use EmptyDateValue.
				Return Me.GetFilterValue(Of Date)(ViewTableName, "PackDate", Date.MinValue)
			End Get
			Set(ByVal value As Date)
				Me.SetFilter(ViewTableName, "PackDate", DbType.DateTime, value, arithOperator, "Pack Date " & arithOperator & " " & Convert.ToString(value), "PackDate")
			End Set
		End Property

		''' <summary>
		''' True when PackDate holds a dynamic filter rather than fixed dates.
		''' </summary>
		Public Function HasDynamicPackDate() As Boolean
			Return Me.HasDynamicParameter(ViewTableName, "PackDate")
		End Function

		''' <summary>
		''' Returns String.Empty when PackDate has no dynamic filter; the setter stores a dynamic
		''' filter of the given type.
		''' </summary>
		Public Property PackDateDynamicParameterTypeID As String
			Get
				Dim result As String
				Dim param As Torvovia.Core.DynamicFilterParameter = Me.GetDynamicFilterParameter(ViewTableName, "PackDate")
				If param Is Nothing Then
					result = String.Empty
				Else
					result = param.DynamicParameterTypeID
				End If
				Return result
			End Get
			Set(ByVal value As String)
				Me.SetDynamicFilter(ViewTableName, "PackDate", DbType.DateTime, value, "PackDate")
			End Set
		End Property

		''' <summary>
		''' Sets both PackDate bounds in one call; dates 1 and 31 of a month give two separate
		''' labels, one with "&gt;=" and one with "&lt;=".
		''' </summary>
		Public Sub SetPackDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
			Me.SetDateRange(ViewTableName, "PackDate", fromDate, toDate, "Pack Date >= " & fromDate.ToShortDateString(), "Pack Date <= " & toDate.ToShortDateString())
		End Sub

		''' <summary>
		''' Lower bound stored under the name from GetFromParameterName on PackDate; reads
		''' EmptyDateValue when unset.
		''' </summary>
		Public Property FromPackDate As Date
			Get
				Return Me.GetFilterValue(Of Date)(ViewTableName, "PackDate", MyBase.GetFromParameterName("PackDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
			End Get
			Set(ByVal value As Date)
				Me.SetFilter(ViewTableName, "PackDate", DbType.DateTime, value, ">=", "Pack Date >= " & value.ToShortDateString(), MyBase.GetFromParameterName("PackDate"))
			End Set
		End Property

		''' <summary>
		''' Upper bound stored under the name from GetToParameterName; its setter always uses
		''' "&lt;=".
		''' </summary>
		Public Property ToPackDate As Date
			Get
				Return Me.GetFilterValue(Of Date)(ViewTableName, "PackDate", MyBase.GetToParameterName("PackDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
			End Get
			Set(ByVal value As Date)
				Me.SetFilter(ViewTableName, "PackDate", DbType.DateTime, value, "<=", "Pack Date <= " & value.ToShortDateString(), MyBase.GetToParameterName("PackDate"))
			End Set
		End Property

#End Region

#Region " Product Group "

		''' <summary>
		''' The stored field name ends in a capital "ID", unlike the property names; the filter key
		''' must match that spelling.
		''' </summary>
		Public Sub SetProductGroupId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
			Me.SetFilter(ViewTableName, "ProductGroupID", DbType.Int32, value, arithOperator, "Product Group" & arithOperator & " " & description, "ProductGroupID")
		End Sub

		''' <summary>
		''' Reads 0 when no product group filter is stored.
		''' </summary>
		Public Property ProductGroupId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(ViewTableName, "ProductGroupID", 0)
			End Get
			Set(ByVal value As Integer)
				Me.SetFilter(ViewTableName, "ProductGroupID", DbType.Int32, value, arithOperator, "Product Group " & arithOperator & " " & Convert.ToString(value), "ProductGroupID")
			End Set
		End Property

		''' <summary>
		''' Builds a ProductGroup pick list on every read, or returns Nothing while mSysArgs is
		''' unset.
		''' </summary>
		Public ReadOnly Property ProductGroup_DataSource As DataTable
			Get
				Dim result As DataTable
				If mSysArgs Is Nothing Then
					result = Nothing
				Else
					result = New ProductGroup(mSysArgs).FetchListForComboControl()
				End If
				Return result
			End Get
		End Property

		''' <summary>
		''' Reads the ProductGroupID filter as a list, wrapping a scalar value as one item.
		''' </summary>
		Public Property ProductGroupIds As List(Of Object)
			Get
				Dim result As List(Of Object)
				Dim param As Torvovia.Core.FilterParameter = Me.GetFilterParameter(ViewTableName, "ProductGroupID")
				Dim values As List(Of Object)
				If param Is Nothing Then
					result = New List(Of Object)
				Else
					values = New List(Of Object)
					If TypeOf param.FieldValue Is IList Then
						For Each item As Object In CType(param.FieldValue, IList)
							values.Add(item)
						Next
					Else
						values.Add(param.FieldValue)
					End If
					result = values
				End If
				Return result
			End Get
			Set(ByVal value As List(Of Object))
				Me.SetFilter(ViewTableName, "ProductGroupID", DbType.Int32, value, "=")
			End Set
		End Property

		''' <summary>
		''' Joins the codes into "Product Group = (...)" text only when the joined text is
		''' non-empty.
		''' </summary>
		Public Sub SetProductGroupIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
			Dim description As String
			If codes IsNot Nothing Then
				description = String.Join(Of Object)(", ", codes)
				If Len(description) > 0 Then
					description = "Product Group = (" & description & ")"
				End If
			Else
				description = String.Empty
			End If
			Me.SetFilter(ViewTableName, "ProductGroupID", DbType.Int32, values, "=", description, "ProductGroupID")
		End Sub

		''' <summary>
		''' String filter on ProductGroupCode with the caller's description text.
		''' </summary>
		Public Sub SetProductGroupCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			Me.SetFilter(ViewTableName, "ProductGroupCode", DbType.String, value, arithOperator, "Product Group Code" & arithOperator & " " & description, "ProductGroupCode")
		End Sub

		''' <summary>
		''' Unset reads as String.Empty; the setter places the code itself in the display text.
		''' </summary>
		Public Property ProductGroupCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(ViewTableName, "ProductGroupCode", String.Empty)
			End Get
			Set(ByVal value As String)
				Me.SetFilter(ViewTableName, "ProductGroupCode", DbType.String, value, arithOperator, "Product Group Code " & arithOperator & " " & Convert.ToString(value), "ProductGroupCode")
			End Set
		End Property

		''' <summary>
		''' String filter on ProductGroupDescription; the description argument only affects the
		''' display text.
		''' </summary>
		Public Sub SetProductGroupDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			Me.SetFilter(ViewTableName, "ProductGroupDescription", DbType.String, value, arithOperator, "Product Group Description" & arithOperator & " " & description, "ProductGroupDescription")
		End Sub

		Public Property ProductGroupDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(ViewTableName, "ProductGroupDescription", String.Empty)
			End Get
			Set(ByVal value As String)
				Me.SetFilter(ViewTableName, "ProductGroupDescription", DbType.String, value, arithOperator, "Product Group Description " & arithOperator & " " & Convert.ToString(value), "ProductGroupDescription")
			End Set
		End Property

#End Region

#Region " Pack Payment Run "

		''' <summary>
		''' Single pack payment run filter on PackPaymentRunId.
		''' </summary>
		Public Sub SetPackPaymentRunId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
			Me.SetFilter(ViewTableName, "PackPaymentRunId", DbType.Int32, value, arithOperator, "Pack Payment Run" & arithOperator & " " & description, "PackPaymentRunId")
		End Sub

		''' <summary>
		''' Reads 0 when unset; assigning 7 stores "Pack Payment Run = 7".
		''' </summary>
		Public Property PackPaymentRunId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(ViewTableName, "PackPaymentRunId", 0)
			End Get
			Set(ByVal value As Integer)
				Me.SetFilter(ViewTableName, "PackPaymentRunId", DbType.Int32, value, arithOperator, "Pack Payment Run " & arithOperator & " " & Convert.ToString(value), "PackPaymentRunId")
			End Set
		End Property

		''' <summary>
		''' The pick list comes from PaymentRun, not from a pack-specific class. It is rebuilt on
		''' every read, and the property returns Nothing while mSysArgs is unset.
		''' </summary>
		Public ReadOnly Property PackPaymentRun_DataSource As DataTable
			Get
				Dim result As DataTable
				If mSysArgs Is Nothing Then
					result = Nothing
				Else
					result = New PaymentRun(mSysArgs).FetchListForComboControl()
				End If
				Return result
			End Get
		End Property

		''' <summary>
		''' Like the other list getters: never Nothing, and a stored list is copied into a new one.
		''' </summary>
		Public Property PackPaymentRunIds As List(Of Object)
			Get
				Dim result As List(Of Object)
				Dim param As Torvovia.Core.FilterParameter = Me.GetFilterParameter(ViewTableName, "PackPaymentRunId")
				Dim values As List(Of Object)
				If param Is Nothing Then
					result = New List(Of Object)
				Else
					values = New List(Of Object)
					If TypeOf param.FieldValue Is IList Then
						For Each item As Object In CType(param.FieldValue, IList)
							values.Add(item)
						Next
					Else
						values.Add(param.FieldValue)
					End If
					result = values
				End If
				Return result
			End Get
			Set(ByVal value As List(Of Object))
				Me.SetFilter(ViewTableName, "PackPaymentRunId", DbType.Int32, value, "=")
			End Set
		End Property

		''' <summary>
		''' Stores the run ids under "=". Null codes leave the description empty, while {"R1"}
		''' yields "Pack Payment Run = (R1)".
		''' </summary>
		Public Sub SetPackPaymentRunIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
			Dim description As String
			If codes IsNot Nothing Then
				description = String.Join(Of Object)(", ", codes)
				If Len(description) > 0 Then
					description = "Pack Payment Run = (" & description & ")"
				End If
			Else
				description = String.Empty
			End If
			Me.SetFilter(ViewTableName, "PackPaymentRunId", DbType.Int32, values, "=", description, "PackPaymentRunId")
		End Sub

#End Region

#Region " Packrun Payment Run "

		Public Sub SetPackrunPaymentRunId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
			' The field is spelled "PackrunPaymentRunID" with capital ID.
			Me.SetFilter(ViewTableName, "PackrunPaymentRunID", DbType.Int32, value, arithOperator, "Packrun Payment Run" & arithOperator & " " & description, "PackrunPaymentRunID")
		End Sub

		''' <summary>
		''' Reads 0 when unset. The setter calls the same inherited SetFilter as the other setters,
		''' using the capital-ID field name for both the field and the parameter name.
		''' </summary>
		Public Property PackrunPaymentRunId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(ViewTableName, "PackrunPaymentRunID", 0)
			End Get
			Set(value As Integer)
			  SetFilter(ViewTableName, "PackrunPaymentRunID", DbType.Int32, value, arithOperator, "Packrun Payment Run " & arithOperator & " " & Convert.ToString(value), "PackrunPaymentRunID")
			End Set
		End Property

#End Region

	End Class ' InTransitReportCriteriaArguments

End Class ' ReportDataFactory
