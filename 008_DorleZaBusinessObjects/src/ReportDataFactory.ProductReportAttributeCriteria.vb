' Keeps the filter criteria for a product report as typed accessors over the inherited
' FilterArguments store, all scoped to the view named by ViewTableName. Each attribute group
' (produce, handling unit, pack type, product size, product group, order variety, picking method)
' maps to view columns for its id, code and description. Every writer calls SetFilter with the
' column, its DbType, the value, a comparison operator and usually a readable label. Readers go
' back through GetFilterValue or GetFilterParameter with the same table and column names, so a
' column name must match exactly between a group's setters and getters. Single-id and id-list
' accessors of a group share one column, and the lookup tables for picking values come from the
' matching business object only once mSysArgs has been set.
Partial Public Class ReportDataFactory
	Implements Torvovia.Core.IReportDataFactory
	
	Partial Public Class ProductReportCriteriaArguments
		Inherits Torvovia.Core.FilterArguments

#Region " Produce Filters "

		''' <summary>
		''' Filters on several produce ids at once. The values list carries the ids that go into the
		''' filter, and codes only feeds the label: for codes {"APL", "PER"} the label becomes
		''' "Produce = (APL, PER)".
		''' </summary>
		Public Sub SetProduceIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
			Dim description As String

			' A codes list of Nothing gives an empty label. An empty list joins to an empty
			' string, which the length check leaves unwrapped instead of producing "Produce = ()".
			If (codes Is Nothing = False) Then
				description = String.Join(", ", codes)
				If (Len(description) > 0) Then
					description = "Produce = (" & description & ")"
				End If
			Else
				description = String.Empty
			End If

			' The operator is fixed to "=" for a list, and the whole list goes to SetFilter as one
			' Int32-typed value under the ProduceId column.
			Me.SetFilter(ViewTableName, "ProduceId", DbType.Int32, values, "=", description, "ProduceId")
		End Sub

		''' <summary>
		''' The label text is passed in separately from the filtered value, so a code can be shown
		''' by its name. The label has no space before the operator: value "A1", description
		''' "Apples" and operator "&gt;" give "Produce Code&gt; Apples".
		''' </summary>
		Public Sub SetProduceCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			Me.SetFilter(ViewTableName, "ProduceCode", DbType.String, value, arithOperator, "Produce Code" & arithOperator & " " & description, "ProduceCode")
		End Sub
		''' <summary>
		''' The operator argument only matters when assigning. Reading ignores it and returns the
		''' stored code, or an empty string when no produce code filter exists.
		''' </summary>
		Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(ViewTableName, "ProduceCode", String.Empty)
			End Get
			Set(ByVal value As String)
				' Unlike SetProduceCode, this label is built from the value itself with spaces
				' around the operator, for example "Produce Code = A1".
				Me.SetFilter(ViewTableName, "ProduceCode", DbType.String, value, arithOperator, "Produce Code " & arithOperator & " " & Convert.ToString(value), "ProduceCode")
			End Set
		End Property

		''' <summary>
		''' Same pattern as SetProduceCode but against the ProduceDescription column. The
		''' description argument only forms the label.
		''' </summary>
		Public Sub SetProduceDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			Me.SetFilter(ViewTableName, "ProduceDescription", DbType.String, value, arithOperator, "Produce Description" & arithOperator & " " & description, "ProduceDescription")
		End Sub
		''' <summary>
		''' Reads back whatever string was stored for ProduceDescription, whichever operator the
		''' setter used.
		''' </summary>
		Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(ViewTableName, "ProduceDescription", String.Empty)
			End Get
			Set(ByVal value As String)
				Me.SetFilter(ViewTableName, "ProduceDescription", DbType.String, value, arithOperator, "Produce Description " & arithOperator & " " & Convert.ToString(value), "ProduceDescription")
			End Set
		End Property
#End Region

#Region " HandlingUnit Filters "

		''' <summary>
		''' Sets a single handling unit id filter with any comparison operator. It writes the same
		''' HandlingUnitId column that HandlingUnitIds and SetHandlingUnitIds use, so a single id
		''' and an id list are two views of one filter.
		''' </summary>
		Public Sub SetHandlingUnitId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
			Me.SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, value, arithOperator, "Handling Unit" & arithOperator & " " & description, "HandlingUnitId")
		End Sub
		Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				' A missing filter reads as 0, so a caller cannot tell an absent filter from one
				' set to id 0.
				Return Me.GetFilterValue(Of Integer)(ViewTableName, "HandlingUnitId", 0)
			End Get
			Set(ByVal value As Integer)
				Me.SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, value, arithOperator, "Handling Unit " & arithOperator & " " & Convert.ToString(value), "HandlingUnitId")
			End Set
		End Property
		''' <summary>
		''' Lookup rows for a handling unit picker. Returns Nothing until mSysArgs is available.
		''' Each read constructs a new HandlingUnit and calls FetchListForComboControl again, so a
		''' caller that binds repeatedly should keep the returned table.
		''' </summary>
		Public ReadOnly Property HandlingUnit_DataSource() As DataTable
			Get
				If mSysArgs Is Nothing Then Return Nothing
				Return (New HandlingUnit(mSysArgs)).FetchListForComboControl()
			End Get
		End Property
		''' <summary>
		''' Returns the handling unit ids currently filtered as a new list, whatever shape the
		''' stored value has. Changing the returned list therefore does not change the list held by
		''' the filter.
		''' </summary>
		Public Property HandlingUnitIds() As List(Of Object)
			Get
				Dim filterParam As Torvovia.Core.FilterParameter
				Dim op As New List(Of Object)
				Dim ret As New List(Of Object)

				filterParam = Me.GetFilterParameter(ViewTableName, "HandlingUnitId")
				' When no parameter is stored, the result is an empty list rather than Nothing, so
				' callers can iterate without a null check.
				If filterParam Is Nothing Then Return op

				' The column may hold a list (from SetHandlingUnitIds or the setter below) or a
				' scalar (from HandlingUnitId or SetHandlingUnitId). A stored scalar 7 comes back
				' as {7}, and a stored {3, 5} comes back as {3, 5}.
				If TypeOf filterParam.FieldValue Is System.Collections.IList Then
					For Each item In DirectCast(filterParam.FieldValue, System.Collections.IList)
						ret.Add(item)
					Next
				Else
					ret.Add(filterParam.FieldValue)
				End If
				Return ret
			End Get
			Set(ByVal value As List(Of Object))
				' Assigning a list uses the shorter SetFilter call without a label or trailing
				' name. Use SetHandlingUnitIds when the report header should show the codes.
				Me.SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, value, "=")
			End Set
		End Property

		''' <summary>
		''' Codes are joined for display only, so {"PAL", "BOX"} becomes "Handling Unit = (PAL,
		''' BOX)". The ids in values are what is filtered on.
		''' </summary>
		Public Sub SetHandlingUnitIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
			Dim description As String

			If (codes Is Nothing = False) Then
				description = String.Join(", ", codes)
				If (Len(description) > 0) Then
					description = "Handling Unit = (" & description & ")"
				End If
			Else
				description = String.Empty
			End If

			Me.SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, values, "=", description, "HandlingUnitId")
		End Sub

		''' <summary>
		''' Filters on the handling unit code with an operator the caller chooses. With operator
		''' "&lt;&gt;" and description "Pallet", the label reads "Handling Unit Code&lt;&gt;
		''' Pallet".
		''' </summary>
		Public Sub SetHandlingUnitCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			Me.SetFilter(ViewTableName, "HandlingUnitCode", DbType.String, value, arithOperator, "Handling Unit Code" & arithOperator & " " & description, "HandlingUnitCode")
		End Sub
		''' <summary>
		''' The getter ignores the operator and returns an empty string when no code filter is
		''' stored. The setter labels with the code itself, for example "Handling Unit Code = PAL".
		''' </summary>
		Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(ViewTableName, "HandlingUnitCode", String.Empty)
			End Get
			Set(ByVal value As String)
				Me.SetFilter(ViewTableName, "HandlingUnitCode", DbType.String, value, arithOperator, "Handling Unit Code " & arithOperator & " " & Convert.ToString(value), "HandlingUnitCode")
			End Set
		End Property

		''' <summary>
		''' Description text goes to the HandlingUnitDescription column. The separate description
		''' argument only shapes the label.
		''' </summary>
		Public Sub SetHandlingUnitDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			Me.SetFilter(ViewTableName, "HandlingUnitDescription", DbType.String, value, arithOperator, "Handling Unit Description" & arithOperator & " " & description, "HandlingUnitDescription")
		End Sub
		Public Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(ViewTableName, "HandlingUnitDescription", String.Empty)
			End Get
			Set(ByVal value As String)
				Me.SetFilter(ViewTableName, "HandlingUnitDescription", DbType.String, value, arithOperator, "Handling Unit Description " & arithOperator & " " & Convert.ToString(value), "HandlingUnitDescription")
			End Set
		End Property
#End Region

#Region " PackType Filters "

		''' <summary>
		''' Filters on a single pack type id with any operator. It shares the PackTypeId column with
		''' PackTypeIds and SetPackTypeIds, and like the other id getters it reads back 0 when
		''' unset.
		''' </summary>
		Public Sub SetPackTypeId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
			Me.SetFilter(ViewTableName, "PackTypeId", DbType.Int32, value, arithOperator, "Pack Type" & arithOperator & " " & description, "PackTypeId")
		End Sub
		Public Property PackTypeId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(ViewTableName, "PackTypeId", 0)
			End Get
			Set(ByVal value As Integer)
				Me.SetFilter(ViewTableName, "PackTypeId", DbType.Int32, value, arithOperator, "Pack Type " & arithOperator & " " & Convert.ToString(value), "PackTypeId")
			End Set
		End Property
		''' <summary>
		''' Returns Nothing without mSysArgs. Otherwise a fresh PackType object supplies the combo
		''' list on every read.
		''' </summary>
		Public ReadOnly Property PackType_DataSource() As DataTable
			Get
				If mSysArgs Is Nothing Then Return Nothing
				Return (New PackType(mSysArgs)).FetchListForComboControl()
			End Get
		End Property
		''' <summary>
		''' Turns the stored PackTypeId value into a new list: empty when unset, one element for a
		''' scalar, and every element for a stored list.
		''' </summary>
		Public Property PackTypeIds() As List(Of Object)
			Get
				Dim filterParam As Torvovia.Core.FilterParameter
				Dim op As New List(Of Object)
				Dim ret As New List(Of Object)

				filterParam = Me.GetFilterParameter(ViewTableName, "PackTypeId")
				If filterParam Is Nothing Then Return op

				If TypeOf filterParam.FieldValue Is System.Collections.IList Then
					For Each item In DirectCast(filterParam.FieldValue, System.Collections.IList)
						ret.Add(item)
					Next
				Else
					ret.Add(filterParam.FieldValue)
				End If
				Return ret
			End Get
			Set(ByVal value As List(Of Object))
				' Like the other list setters, this uses operator "=" and passes no label.
				Me.SetFilter(ViewTableName, "PackTypeId", DbType.Int32, value, "=")
			End Set
		End Property

		''' <summary>
		''' Codes {"CTN"} give the label "Pack Type = (CTN)". A codes list of Nothing gives an empty
		''' label, while the ids are still passed to SetFilter.
		''' </summary>
		Public Sub SetPackTypeIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
			Dim description As String

			If (codes Is Nothing = False) Then
				description = String.Join(", ", codes)
				If (Len(description) > 0) Then
					description = "Pack Type = (" & description & ")"
				End If
			Else
				description = String.Empty
			End If

			Me.SetFilter(ViewTableName, "PackTypeId", DbType.Int32, values, "=", description, "PackTypeId")
		End Sub

		Public Sub SetPackTypeCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			Me.SetFilter(ViewTableName, "PackTypeCode", DbType.String, value, arithOperator, "Pack Type Code" & arithOperator & " " & description, "PackTypeCode")
		End Sub
		Public Property PackTypeCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(ViewTableName, "PackTypeCode", String.Empty)
			End Get
			Set(ByVal value As String)
				Me.SetFilter(ViewTableName, "PackTypeCode", DbType.String, value, arithOperator, "Pack Type Code " & arithOperator & " " & Convert.ToString(value), "PackTypeCode")
			End Set
		End Property

		Public Sub SetPackTypeDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			Me.SetFilter(ViewTableName, "PackTypeDescription", DbType.String, value, arithOperator, "Pack Type Description" & arithOperator & " " & description, "PackTypeDescription")
		End Sub
		Public Property PackTypeDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(ViewTableName, "PackTypeDescription", String.Empty)
			End Get
			Set(ByVal value As String)
				Me.SetFilter(ViewTableName, "PackTypeDescription", DbType.String, value, arithOperator, "Pack Type Description " & arithOperator & " " & Convert.ToString(value), "PackTypeDescription")
			End Set
		End Property
#End Region

#Region " ProductSize Filters "

		''' <summary>
		''' Product size filters follow the same column conventions as the groups above, keyed by
		''' ProductSizeId, ProductSizeCode and ProductSizeDescription.
		''' </summary>
		Public Sub SetProductSizeId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
			Me.SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, value, arithOperator, "Product Size" & arithOperator & " " & description, "ProductSizeId")
		End Sub
		Public Property ProductSizeId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(ViewTableName, "ProductSizeId", 0)
			End Get
			Set(ByVal value As Integer)
				Me.SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, value, arithOperator, "Product Size " & arithOperator & " " & Convert.ToString(value), "ProductSizeId")
			End Set
		End Property
		''' <summary>
		''' Same guard and fetch as the other data sources: Nothing without mSysArgs, and otherwise
		''' a new ProductSize fetch on each read.
		''' </summary>
		Public ReadOnly Property ProductSize_DataSource() As DataTable
			Get
				If mSysArgs Is Nothing Then Return Nothing
				Return (New ProductSize(mSysArgs)).FetchListForComboControl()
			End Get
		End Property
		''' <summary>
		''' If the id was set through ProductSizeId with an operator other than "=", this getter
		''' still returns only the stored value. The operator is not part of the returned list.
		''' </summary>
		Public Property ProductSizeIds() As List(Of Object)
			Get
				Dim filterParam As Torvovia.Core.FilterParameter
				Dim op As New List(Of Object)
				Dim ret As New List(Of Object)

				filterParam = Me.GetFilterParameter(ViewTableName, "ProductSizeId")
				If filterParam Is Nothing Then Return op

				If TypeOf filterParam.FieldValue Is System.Collections.IList Then
					For Each item In DirectCast(filterParam.FieldValue, System.Collections.IList)
						ret.Add(item)
					Next
				Else
					ret.Add(filterParam.FieldValue)
				End If
				Return ret
			End Get
			Set(ByVal value As List(Of Object))
				Me.SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, value, "=")
			End Set
		End Property

		''' <summary>
		''' Codes {"S", "M", "L"} give the label "Product Size = (S, M, L)", while the filter itself
		''' uses the ids in values.
		''' </summary>
		Public Sub SetProductSizeIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
			Dim description As String

			If (codes Is Nothing = False) Then
				description = String.Join(", ", codes)
				If (Len(description) > 0) Then
					description = "Product Size = (" & description & ")"
				End If
			Else
				description = String.Empty
			End If

			Me.SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, values, "=", description, "ProductSizeId")
		End Sub

		Public Sub SetProductSizeCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			Me.SetFilter(ViewTableName, "ProductSizeCode", DbType.String, value, arithOperator, "Product Size Code" & arithOperator & " " & description, "ProductSizeCode")
		End Sub
		Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(ViewTableName, "ProductSizeCode", String.Empty)
			End Get
			Set(ByVal value As String)
				Me.SetFilter(ViewTableName, "ProductSizeCode", DbType.String, value, arithOperator, "Product Size Code " & arithOperator & " " & Convert.ToString(value), "ProductSizeCode")
			End Set
		End Property

		Public Sub SetProductSizeDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			Me.SetFilter(ViewTableName, "ProductSizeDescription", DbType.String, value, arithOperator, "Product Size Description" & arithOperator & " " & description, "ProductSizeDescription")
		End Sub
		Public Property ProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(ViewTableName, "ProductSizeDescription", String.Empty)
			End Get
			Set(ByVal value As String)
				Me.SetFilter(ViewTableName, "ProductSizeDescription", DbType.String, value, arithOperator, "Product Size Description " & arithOperator & " " & Convert.ToString(value), "ProductSizeDescription")
			End Set
		End Property
#End Region

#Region " ProductGroup Filters "

		''' <summary>
		''' Every product group member uses the column spelling ProductGroupID with a capital D. A
		''' change here has to be matched in the getter, the list accessors and SetProductGroupIds
		''' so they keep addressing the same filter.
		''' </summary>
		Public Sub SetProductGroupId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
			Me.SetFilter(ViewTableName, "ProductGroupID", DbType.Int32, value, arithOperator, "Product Group" & arithOperator & " " & description, "ProductGroupID")
		End Sub
		Public Property ProductGroupId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(ViewTableName, "ProductGroupID", 0)
			End Get
			Set(ByVal value As Integer)
				Me.SetFilter(ViewTableName, "ProductGroupID", DbType.Int32, value, arithOperator, "Product Group " & arithOperator & " " & Convert.ToString(value), "ProductGroupID")
			End Set
		End Property
		Public ReadOnly Property ProductGroup_DataSource() As DataTable
			Get
				If mSysArgs Is Nothing Then Return Nothing
				' A new ProductGroup built from mSysArgs supplies the picker rows each time the
				' property is read.
				Return (New ProductGroup(mSysArgs)).FetchListForComboControl()
			End Get
		End Property
		Public Property ProductGroupIds() As List(Of Object)
			Get
				Dim filterParam As Torvovia.Core.FilterParameter
				Dim op As New List(Of Object)
				Dim ret As New List(Of Object)

				' Looks up the ProductGroupID spelling, matching the single-id accessors, so ids
				' set either way are found here.
				filterParam = Me.GetFilterParameter(ViewTableName, "ProductGroupID")
				If filterParam Is Nothing Then Return op

				If TypeOf filterParam.FieldValue Is System.Collections.IList Then
					For Each item In DirectCast(filterParam.FieldValue, System.Collections.IList)
						ret.Add(item)
					Next
				Else
					ret.Add(filterParam.FieldValue)
				End If
				Return ret
			End Get
			Set(ByVal value As List(Of Object))
				Me.SetFilter(ViewTableName, "ProductGroupID", DbType.Int32, value, "=")
			End Set
		End Property

		''' <summary>
		''' Codes {"VEG"} give the label "Product Group = (VEG)". An empty codes list leaves the
		''' label empty.
		''' </summary>
		Public Sub SetProductGroupIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
			Dim description As String

			If (codes Is Nothing = False) Then
				description = String.Join(", ", codes)
				If (Len(description) > 0) Then
					description = "Product Group = (" & description & ")"
				End If
			Else
				description = String.Empty
			End If

			Me.SetFilter(ViewTableName, "ProductGroupID", DbType.Int32, values, "=", description, "ProductGroupID")
		End Sub

		''' <summary>
		''' The label is built from the caller's description, so with the default operator it reads
		''' "Product Group Code= " followed by that description.
		''' </summary>
		Public Sub SetProductGroupCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			Me.SetFilter(ViewTableName, "ProductGroupCode", DbType.String, value, arithOperator, "Product Group Code" & arithOperator & " " & description, "ProductGroupCode")
		End Sub
		Public Property ProductGroupCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(ViewTableName, "ProductGroupCode", String.Empty)
			End Get
			Set(ByVal value As String)
				Me.SetFilter(ViewTableName, "ProductGroupCode", DbType.String, value, arithOperator, "Product Group Code " & arithOperator & " " & Convert.ToString(value), "ProductGroupCode")
			End Set
		End Property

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

#Region " OrderVariety Filters "

		''' <summary>
		''' Order variety filters repeat the same layout on the OrderVarietyId, OrderVarietyCode and
		''' OrderVarietyDescription columns.
		''' </summary>
		Public Sub SetOrderVarietyId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
			Me.SetFilter(ViewTableName, "OrderVarietyId", DbType.Int32, value, arithOperator, "Order Variety" & arithOperator & " " & description, "OrderVarietyId")
		End Sub
		Public Property OrderVarietyId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(ViewTableName, "OrderVarietyId", 0)
			End Get
			Set(ByVal value As Integer)
				Me.SetFilter(ViewTableName, "OrderVarietyId", DbType.Int32, value, arithOperator, "Order Variety " & arithOperator & " " & Convert.ToString(value), "OrderVarietyId")
			End Set
		End Property
		Public ReadOnly Property OrderVariety_DataSource() As DataTable
			Get
				If mSysArgs Is Nothing Then Return Nothing
				' Returns Nothing when mSysArgs is missing. Otherwise it returns the OrderVariety
				' combo list fetched on this read.
				Return (New OrderVariety(mSysArgs)).FetchListForComboControl()
			End Get
		End Property
		Public Property OrderVarietyIds() As List(Of Object)
			Get
				Dim filterParam As Torvovia.Core.FilterParameter
				Dim op As New List(Of Object)
				Dim ret As New List(Of Object)

				filterParam = Me.GetFilterParameter(ViewTableName, "OrderVarietyId")
				' An unset order variety filter yields an empty list, not Nothing.
				If filterParam Is Nothing Then Return op

				If TypeOf filterParam.FieldValue Is System.Collections.IList Then
					For Each item In DirectCast(filterParam.FieldValue, System.Collections.IList)
						ret.Add(item)
					Next
				Else
					ret.Add(filterParam.FieldValue)
				End If
				Return ret
			End Get
			Set(ByVal value As List(Of Object))
				Me.SetFilter(ViewTableName, "OrderVarietyId", DbType.Int32, value, "=")
			End Set
		End Property

		''' <summary>
		''' Codes {"A", "B"} give the label "Order Variety = (A, B)". The ids in values are stored
		''' with operator "=".
		''' </summary>
		Public Sub SetOrderVarietyIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
			Dim description As String

			If (codes Is Nothing = False) Then
				description = String.Join(", ", codes)
				If (Len(description) > 0) Then
					description = "Order Variety = (" & description & ")"
				End If
			Else
				description = String.Empty
			End If

			Me.SetFilter(ViewTableName, "OrderVarietyId", DbType.Int32, values, "=", description, "OrderVarietyId")
		End Sub

		Public Sub SetOrderVarietyCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			Me.SetFilter(ViewTableName, "OrderVarietyCode", DbType.String, value, arithOperator, "Order Variety Code" & arithOperator & " " & description, "OrderVarietyCode")
		End Sub
		Public Property OrderVarietyCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(ViewTableName, "OrderVarietyCode", String.Empty)
			End Get
			Set(ByVal value As String)
				Me.SetFilter(ViewTableName, "OrderVarietyCode", DbType.String, value, arithOperator, "Order Variety Code " & arithOperator & " " & Convert.ToString(value), "OrderVarietyCode")
			End Set
		End Property

		Public Sub SetOrderVarietyDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			Me.SetFilter(ViewTableName, "OrderVarietyDescription", DbType.String, value, arithOperator, "Order Variety Description" & arithOperator & " " & description, "OrderVarietyDescription")
		End Sub
		Public Property OrderVarietyDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(ViewTableName, "OrderVarietyDescription", String.Empty)
			End Get
			Set(ByVal value As String)
				Me.SetFilter(ViewTableName, "OrderVarietyDescription", DbType.String, value, arithOperator, "Order Variety Description " & arithOperator & " " & Convert.ToString(value), "OrderVarietyDescription")
			End Set
		End Property
#End Region

#Region " PickingMethod Filters "

		''' <summary>
		''' Filters on a picking method id. A stored value of 0 reads back the same as having no
		''' filter at all.
		''' </summary>
		Public Sub SetPickingMethodId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
			Me.SetFilter(ViewTableName, "PickingMethodId", DbType.Int32, value, arithOperator, "Picking Method" & arithOperator & " " & description, "PickingMethodId")
		End Sub
		Public Property PickingMethodId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(ViewTableName, "PickingMethodId", 0)
			End Get
			Set(ByVal value As Integer)
				Me.SetFilter(ViewTableName, "PickingMethodId", DbType.Int32, value, arithOperator, "Picking Method " & arithOperator & " " & Convert.ToString(value), "PickingMethodId")
			End Set
		End Property
		''' <summary>
		''' The PickingMethod lookup rows are available only once mSysArgs is set, and each read
		''' fetches them anew.
		''' </summary>
		Public ReadOnly Property PickingMethod_DataSource() As DataTable
			Get
				If mSysArgs Is Nothing Then Return Nothing
				Return (New PickingMethod(mSysArgs)).FetchListForComboControl()
			End Get
		End Property
		''' <summary>
		''' Copies the stored PickingMethodId value into a fresh list, so callers can edit the
		''' result freely.
		''' </summary>
		Public Property PickingMethodIds() As List(Of Object)
			Get
				Dim filterParam As Torvovia.Core.FilterParameter
				Dim op As New List(Of Object)
				Dim ret As New List(Of Object)

				filterParam = Me.GetFilterParameter(ViewTableName, "PickingMethodId")
				If filterParam Is Nothing Then Return op

				If TypeOf filterParam.FieldValue Is System.Collections.IList Then
					For Each item In DirectCast(filterParam.FieldValue, System.Collections.IList)
						ret.Add(item)
					Next
				Else
					ret.Add(filterParam.FieldValue)
				End If
				Return ret
			End Get
			Set(ByVal value As List(Of Object))
				Me.SetFilter(ViewTableName, "PickingMethodId", DbType.Int32, value, "=")
			End Set
		End Property

		''' <summary>
		''' Codes {"PCS"} give the label "Picking Method = (PCS)". A codes list of Nothing gives an
		''' empty label.
		''' </summary>
		Public Sub SetPickingMethodIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
			Dim description As String

			If (codes Is Nothing = False) Then
				description = String.Join(", ", codes)
				If (Len(description) > 0) Then
					description = "Picking Method = (" & description & ")"
				End If
			Else
				description = String.Empty
			End If

			Me.SetFilter(ViewTableName, "PickingMethodId", DbType.Int32, values, "=", description, "PickingMethodId")
		End Sub

		''' <summary>
		''' Filters on the picking method code, with the label built from the caller's description.
		''' For the default operator it reads "Picking Method Code= " followed by that description.
		''' </summary>
		Public Sub SetPickingMethodCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			Me.SetFilter(ViewTableName, "PickingMethodCode", DbType.String, value, arithOperator, "Picking Method Code" & arithOperator & " " & description, "PickingMethodCode")
		End Sub
#End Region

	End Class

End Class
