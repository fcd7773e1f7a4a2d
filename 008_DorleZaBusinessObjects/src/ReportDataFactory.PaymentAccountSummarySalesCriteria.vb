' Exposes each column of the payment account summary view as a typed report filter on a nested
' criteria class. Scalar properties and Set methods both take an optional comparison operator, and
' the Set methods also take caller-supplied display text. Id columns also get list properties for
' multi-select, and ReceiptedDate adds dynamic and from/to range forms. Every member reads or
' writes through the FilterArguments helpers SetFilter, GetFilterValue and GetFilterParameter,
' passing ViewTableName plus the column name as the key. That means the property, its Set method
' and its list form for one column all address the same column entry.
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql
Imports System.Data.SqlClient

Imports Torvovia.Core
Imports DorleZa.BusinessObjects.OracleObjects

Partial Public Class ReportDataFactory
	Implements Torvovia.Core.IReportDataFactory

	Partial Public Class PaymentAccountSummaryCriteriaArguments
		Inherits FilterArguments


#Region " ProductVarietyCode filter property "

		''' <summary>
		''' Takes the display text from the caller instead of the value, so a code can filter while
		''' a friendlier label is shown. No space is inserted before the operator: value "FR",
		''' description "Fruit" and operator "&gt;=" give the text "Product Variety Description&gt;=
		''' Fruit".
		''' </summary>
		Public Sub SetProductVarietyDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")

			SetFilter(ViewTableName, "ProductVarietyDescription", DbType.AnsiString, value, arithOperator, "Product Variety Description" & arithOperator & " " & description, "ProductVarietyDescription")

		End Sub

		''' <summary>
		''' The operator parameter only affects the setter, where it is forwarded to SetFilter. The
		''' getter ignores it and passes String.Empty to GetFilterValue as the default.
		''' </summary>
		Public Property ProductVarietyDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(ViewTableName, "ProductVarietyDescription", String.Empty)
			End Get
			Set(ByVal value As String)
				' Builds the criteria text from the value itself, with spaces around the operator.
				' For example, "Apples" with "=" gives "Product Variety Description = Apples".
				SetFilter(ViewTableName, "ProductVarietyDescription", DbType.AnsiString, value, arithOperator, "Product Variety Description " & arithOperator & " " & Convert.ToString(value), "ProductVarietyDescription")
			End Set
		End Property

#End Region


#Region " SoldProduceId filter property "

		''' <summary>
		''' Stores a single Int32 value under the SoldProduceId column. SoldProduceIds reads it back
		''' as a one-item list. The description argument supplies the readable name in place of the
		''' raw number.
		''' </summary>
		Public Sub SetSoldProduceId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")

			SetFilter(ViewTableName, "SoldProduceId", DbType.Int32, value, arithOperator, "Sold Produce" & arithOperator & " " & description, "SoldProduceId")

		End Sub

		Public Property SoldProduceId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				' Passes 0 as the default to GetFilterValue, so a caller cannot tell a stored 0
				' from that default by this value alone.
				Return GetFilterValue(Of Integer)(ViewTableName, "SoldProduceId", 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(ViewTableName, "SoldProduceId", DbType.Int32, value, arithOperator, "Sold Produce " & arithOperator & " " & Convert.ToString(value), "SoldProduceId")
			End Set
		End Property

		''' <summary>
		''' Multi-select view of the same SoldProduceId column that SoldProduceId and
		''' SetSoldProduceId write to.
		''' </summary>
		Public Property SoldProduceIds As List(Of Object)
			Get
				' Looks up the raw parameter, not just its value, so the getter can tell whether
				' the stored FieldValue is one Id or a list of Ids.
				Dim paramSoldProduceIds As FilterParameter = GetFilterParameter(ViewTableName, "SoldProduceId")
				If paramSoldProduceIds Is Nothing Then
					' Returns a new empty list when no parameter is found, so callers can
					' enumerate without a null check.
					Return New List(Of Object)
				Else
					Dim paramList As New List(Of Object)
					' The value is a list when stored through SoldProduceIds or SetSoldProduceIds,
					' and a boxed Integer when stored through SoldProduceId or SetSoldProduceId.
					' Both shapes are copied into a fresh list, so adding to the returned list
					' does not change the stored filter.
					If TypeOf (paramSoldProduceIds.FieldValue) Is IList Then
						For Each value In DirectCast(paramSoldProduceIds.FieldValue, IList)
							paramList.Add(value)
						Next
					Else
						paramList.Add(paramSoldProduceIds.FieldValue)
					End If
					Return paramList
				End If
			End Get
			Set(value As List(Of Object))
				' Uses the shorter SetFilter call with "=" fixed, passing no description or
				' parameter name. SetSoldProduceIds is the form that attaches readable criteria
				' text.
				SetFilter(ViewTableName, "SoldProduceId", DbType.Int32, value, "=")
			End Set
		End Property

		''' <summary>
		''' The codes list is only used for the display text, and the values list is what gets
		''' filtered. For example, codes {"APL", "PEA"} give "Sold Produce = (APL, PEA)".
		''' </summary>
		Public Sub SetSoldProduceIds(values As List(Of Object), codes As List(Of Object))

			Dim description As String
			If codes IsNot Nothing Then
				description = String.Join(", ", codes)
				' An empty codes list joins to "", which leaves the description empty rather than
				' producing "Sold Produce = ()". A null codes list also leads to an empty
				' description.
				If Len(description) > 0 Then
					description = "Sold Produce = (" & description & ")"
				End If
			Else
				description = String.Empty
			End If

			' Passes the whole values list as the filter value with "=", and the getter above
			' unpacks it again.
			SetFilter(ViewTableName, "SoldProduceId", DbType.Int32, values, "=", description, "SoldProduceId")

		End Sub

#End Region

#Region " ProduceId filter property "

		''' <summary>
		''' Same pattern as SetSoldProduceId, applied to the ProduceId column.
		''' </summary>
		Public Sub SetProduceId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")

			SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, arithOperator, "Produce" & arithOperator & " " & description, "ProduceId")

		End Sub

		Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				' Falls back to 0 when GetFilterValue finds nothing, the same as the other Integer
				' columns.
				Return GetFilterValue(Of Integer)(ViewTableName, "ProduceId", 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, arithOperator, "Produce " & arithOperator & " " & Convert.ToString(value), "ProduceId")
			End Set
		End Property

		''' <summary>
		''' Supplies the rows for a produce picker. It returns Nothing when mSysArgs has not been
		''' set, so bound controls must allow a null source.
		''' </summary>
		Public ReadOnly Property Produce_DataSource As System.Data.DataTable
			Get
				If mSysArgs Is Nothing Then
					Return Nothing
				End If
				' Builds a new Produce and fetches its list on every read, with no caching.
				' Binding code should read the property once and keep the table.
				Return New Produce(mSysArgs).FetchListForComboControl()
			End Get
		End Property

		''' <summary>
		''' Copies the ProduceId parameter into a fresh list, the same way as SoldProduceIds. It
		''' returns an empty list when there is no parameter, and wraps a single Integer set through
		''' ProduceId in a one-item list.
		''' </summary>
		Public Property ProduceIds As List(Of Object)
			Get
				Dim paramProduceIds As FilterParameter = GetFilterParameter(ViewTableName, "ProduceId")
				If paramProduceIds Is Nothing Then
					Return New List(Of Object)
				Else
					Dim paramList As New List(Of Object)
					If TypeOf (paramProduceIds.FieldValue) Is IList Then
						For Each value In DirectCast(paramProduceIds.FieldValue, IList)
							paramList.Add(value)
						Next
					Else
						paramList.Add(paramProduceIds.FieldValue)
					End If
					Return paramList
				End If
			End Get
			Set(value As List(Of Object))
				' The list replaces the stored ProduceId value using a fixed "=" operator, without
				' criteria text.
				SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, "=")
			End Set
		End Property

		''' <summary>
		''' Produces text such as "Produce = (APL, PEA)" from codes. A null or empty codes list
		''' leaves the description empty.
		''' </summary>
		Public Sub SetProduceIds(values As List(Of Object), codes As List(Of Object))

			Dim description As String
			If codes IsNot Nothing Then
				description = String.Join(", ", codes)
				If Len(description) > 0 Then
					description = "Produce = (" & description & ")"
				End If
			Else
				description = String.Empty
			End If

			SetFilter(ViewTableName, "ProduceId", DbType.Int32, values, "=", description, "ProduceId")

		End Sub

#End Region


#Region " SoldProduceCode filter property "

		''' <summary>
		''' String column that uses DbType.AnsiString, like the other code and description columns
		''' here.
		''' </summary>
		Public Sub SetSoldProduceCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")

			SetFilter(ViewTableName, "SoldProduceCode", DbType.AnsiString, value, arithOperator, "Sold Produce Code" & arithOperator & " " & description, "SoldProduceCode")

		End Sub

		Public Property SoldProduceCode(Optional ByVal arithOperator As String = "=") As String
			Get
				' Passes String.Empty as the GetFilterValue default for this column.
				Return GetFilterValue(Of String)(ViewTableName, "SoldProduceCode", String.Empty)
			End Get
			Set(ByVal value As String)
				SetFilter(ViewTableName, "SoldProduceCode", DbType.AnsiString, value, arithOperator, "Sold Produce Code " & arithOperator & " " & Convert.ToString(value), "SoldProduceCode")
			End Set
		End Property

#End Region

#Region " ProduceCode filter property "

		''' <summary>
		''' The description argument replaces the value in the criteria text. For example, value
		''' "P1" and description "Pears" give "Produce Code= Pears".
		''' </summary>
		Public Sub SetProduceCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")

			SetFilter(ViewTableName, "ProduceCode", DbType.AnsiString, value, arithOperator, "Produce Code" & arithOperator & " " & description, "ProduceCode")

		End Sub

		Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
			Get
				' Reads the ProduceCode entry, passing String.Empty as the default.
				Return GetFilterValue(Of String)(ViewTableName, "ProduceCode", String.Empty)
			End Get
			Set(ByVal value As String)
				SetFilter(ViewTableName, "ProduceCode", DbType.AnsiString, value, arithOperator, "Produce Code " & arithOperator & " " & Convert.ToString(value), "ProduceCode")
			End Set
		End Property

#End Region


#Region " SoldProduceDescription filter property "

		''' <summary>
		''' Same scalar string pattern, keyed on the SoldProduceDescription column.
		''' </summary>
		Public Sub SetSoldProduceDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")

			SetFilter(ViewTableName, "SoldProduceDescription", DbType.AnsiString, value, arithOperator, "Sold Produce Description" & arithOperator & " " & description, "SoldProduceDescription")

		End Sub

		Public Property SoldProduceDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				' Passes String.Empty as the GetFilterValue default for the SoldProduceDescription
				' column.
				Return GetFilterValue(Of String)(ViewTableName, "SoldProduceDescription", String.Empty)
			End Get
			Set(ByVal value As String)
				SetFilter(ViewTableName, "SoldProduceDescription", DbType.AnsiString, value, arithOperator, "Sold Produce Description " & arithOperator & " " & Convert.ToString(value), "SoldProduceDescription")
			End Set
		End Property

#End Region

#Region " ProduceDescription filter property "

		''' <summary>
		''' Same scalar string pattern, keyed on the ProduceDescription column.
		''' </summary>
		Public Sub SetProduceDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")

			SetFilter(ViewTableName, "ProduceDescription", DbType.AnsiString, value, arithOperator, "Produce Description" & arithOperator & " " & description, "ProduceDescription")

		End Sub

		Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				' Passes String.Empty as the GetFilterValue default for this column.
				Return GetFilterValue(Of String)(ViewTableName, "ProduceDescription", String.Empty)
			End Get
			Set(ByVal value As String)
				SetFilter(ViewTableName, "ProduceDescription", DbType.AnsiString, value, arithOperator, "Produce Description " & arithOperator & " " & Convert.ToString(value), "ProduceDescription")
			End Set
		End Property

#End Region


#Region " ProductWeight filter property "

		''' <summary>
		''' Decimal columns use DbType.Decimal. Callers pass operators such as "&gt;=" to express
		''' thresholds, for example ProductWeight("&gt;=") = 10.5.
		''' </summary>
		Public Sub SetProductWeight(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")

			SetFilter(ViewTableName, "ProductWeight", DbType.Decimal, value, arithOperator, "Product Weight" & arithOperator & " " & description, "ProductWeight")

		End Sub

		Public Property ProductWeight(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				' Passes 0 as the default, so a weight filter of 0 reads back the same as that
				' default.
				Return GetFilterValue(Of Decimal)(ViewTableName, "ProductWeight", 0)
			End Get
			Set(ByVal value As Decimal)
				' Convert.ToString formats the Decimal with the current culture. For example, 10.5
				' with ">=" gives "Product Weight >= 10.5", where the decimal separator follows
				' that culture.
				SetFilter(ViewTableName, "ProductWeight", DbType.Decimal, value, arithOperator, "Product Weight " & arithOperator & " " & Convert.ToString(value), "ProductWeight")
			End Set
		End Property

#End Region


#Region " ReceivedTce filter property "

		''' <summary>
		''' Stores a Decimal filter under the ReceivedTce column, with the caller's text shown after
		''' "Received Tce".
		''' </summary>
		Public Sub SetReceivedTce(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")

			SetFilter(ViewTableName, "ReceivedTce", DbType.Decimal, value, arithOperator, "Received Tce" & arithOperator & " " & description, "ReceivedTce")

		End Sub

		Public Property ReceivedTce(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				' Passes 0 as the default to GetFilterValue.
				Return GetFilterValue(Of Decimal)(ViewTableName, "ReceivedTce", 0)
			End Get
			Set(ByVal value As Decimal)
				SetFilter(ViewTableName, "ReceivedTce", DbType.Decimal, value, arithOperator, "Received Tce " & arithOperator & " " & Convert.ToString(value), "ReceivedTce")
			End Set
		End Property

#End Region


#Region " ReceivedUnits filter property "

		''' <summary>
		''' Same Decimal pattern as ReceivedTce, applied to the ReceivedUnits column.
		''' </summary>
		Public Sub SetReceivedUnits(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")

			SetFilter(ViewTableName, "ReceivedUnits", DbType.Decimal, value, arithOperator, "Received Units" & arithOperator & " " & description, "ReceivedUnits")

		End Sub

		Public Property ReceivedUnits(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				' Passes 0 as the GetFilterValue default for ReceivedUnits.
				Return GetFilterValue(Of Decimal)(ViewTableName, "ReceivedUnits", 0)
			End Get
			Set(ByVal value As Decimal)
				SetFilter(ViewTableName, "ReceivedUnits", DbType.Decimal, value, arithOperator, "Received Units " & arithOperator & " " & Convert.ToString(value), "ReceivedUnits")
			End Set
		End Property

#End Region


#Region " ReceivedWeight filter property "

		''' <summary>
		''' Same Decimal pattern, applied to the ReceivedWeight column.
		''' </summary>
		Public Sub SetReceivedWeight(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")

			SetFilter(ViewTableName, "ReceivedWeight", DbType.Decimal, value, arithOperator, "Received Weight" & arithOperator & " " & description, "ReceivedWeight")

		End Sub

		Public Property ReceivedWeight(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				' Passes 0 as the GetFilterValue default for ReceivedWeight.
				Return GetFilterValue(Of Decimal)(ViewTableName, "ReceivedWeight", 0)
			End Get
			Set(ByVal value As Decimal)
				SetFilter(ViewTableName, "ReceivedWeight", DbType.Decimal, value, arithOperator, "Received Weight " & arithOperator & " " & Convert.ToString(value), "ReceivedWeight")
			End Set
		End Property

#End Region


#Region " PickTypeId filter property "

		''' <summary>
		''' Single-Id form of the PickTypeId filter. The description supplies the readable pick type
		''' name.
		''' </summary>
		Public Sub SetPickTypeId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")

			SetFilter(ViewTableName, "PickTypeId", DbType.Int32, value, arithOperator, "Pick Type" & arithOperator & " " & description, "PickTypeId")

		End Sub

		Public Property PickTypeId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				' Passes 0 as the GetFilterValue default for PickTypeId.
				Return GetFilterValue(Of Integer)(ViewTableName, "PickTypeId", 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(ViewTableName, "PickTypeId", DbType.Int32, value, arithOperator, "Pick Type " & arithOperator & " " & Convert.ToString(value), "PickTypeId")
			End Set
		End Property

		''' <summary>
		''' Turns the stored PickTypeId value into a fresh list. A list value is copied item by
		''' item, and a single Integer becomes a one-item list.
		''' </summary>
		Public Property PickTypeIds As List(Of Object)
			Get
				Dim paramPickTypeIds As FilterParameter = GetFilterParameter(ViewTableName, "PickTypeId")
				If paramPickTypeIds Is Nothing Then
					Return New List(Of Object)
				Else
					Dim paramList As New List(Of Object)
					If TypeOf (paramPickTypeIds.FieldValue) Is IList Then
						For Each value In DirectCast(paramPickTypeIds.FieldValue, IList)
							paramList.Add(value)
						Next
					Else
						paramList.Add(paramPickTypeIds.FieldValue)
					End If
					Return paramList
				End If
			End Get
			Set(value As List(Of Object))
				' Replaces the PickTypeId value with the list under a fixed "=" operator, without
				' criteria text.
				SetFilter(ViewTableName, "PickTypeId", DbType.Int32, value, "=")
			End Set
		End Property

		''' <summary>
		''' For example, codes {"HAND", "MACH"} give "Pick Type = (HAND, MACH)". A null or empty
		''' codes list leaves the description empty.
		''' </summary>
		Public Sub SetPickTypeIds(values As List(Of Object), codes As List(Of Object))

			Dim description As String
			If codes IsNot Nothing Then
				description = String.Join(", ", codes)
				If Len(description) > 0 Then
					description = "Pick Type = (" & description & ")"
				End If
			Else
				description = String.Empty
			End If

			SetFilter(ViewTableName, "PickTypeId", DbType.Int32, values, "=", description, "PickTypeId")

		End Sub

#End Region


#Region " InwardsReceiptId filter property "

		''' <summary>
		''' Single-Id form of the InwardsReceiptId filter, which shares its column key with
		''' InwardsReceiptIds.
		''' </summary>
		Public Sub SetInwardsReceiptId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")

			SetFilter(ViewTableName, "InwardsReceiptId", DbType.Int32, value, arithOperator, "Inwards Receipt" & arithOperator & " " & description, "InwardsReceiptId")

		End Sub

		Public Property InwardsReceiptId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				' Passes 0 as the GetFilterValue default for InwardsReceiptId.
				Return GetFilterValue(Of Integer)(ViewTableName, "InwardsReceiptId", 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(ViewTableName, "InwardsReceiptId", DbType.Int32, value, arithOperator, "Inwards Receipt " & arithOperator & " " & Convert.ToString(value), "InwardsReceiptId")
			End Set
		End Property

		''' <summary>
		''' Same unpacking as the other Id lists. It returns an empty list for no parameter and a
		''' one-item list for a scalar Id.
		''' </summary>
		Public Property InwardsReceiptIds As List(Of Object)
			Get
				Dim paramInwardsReceiptIds As FilterParameter = GetFilterParameter(ViewTableName, "InwardsReceiptId")
				If paramInwardsReceiptIds Is Nothing Then
					Return New List(Of Object)
				Else
					Dim paramList As New List(Of Object)
					If TypeOf (paramInwardsReceiptIds.FieldValue) Is IList Then
						For Each value In DirectCast(paramInwardsReceiptIds.FieldValue, IList)
							paramList.Add(value)
						Next
					Else
						paramList.Add(paramInwardsReceiptIds.FieldValue)
					End If
					Return paramList
				End If
			End Get
			Set(value As List(Of Object))
				' Fixed "=" operator with no description. SetInwardsReceiptIds is the form that
				' adds readable text.
				SetFilter(ViewTableName, "InwardsReceiptId", DbType.Int32, value, "=")
			End Set
		End Property

		''' <summary>
		''' Builds "Inwards Receipt = (…)" from the codes. A null or empty codes list leaves the
		''' description empty.
		''' </summary>
		Public Sub SetInwardsReceiptIds(values As List(Of Object), codes As List(Of Object))

			Dim description As String
			If codes IsNot Nothing Then
				description = String.Join(", ", codes)
				If Len(description) > 0 Then
					description = "Inwards Receipt = (" & description & ")"
				End If
			Else
				description = String.Empty
			End If

			SetFilter(ViewTableName, "InwardsReceiptId", DbType.Int32, values, "=", description, "InwardsReceiptId")

		End Sub

#End Region


#Region " InwardsReceiptNumber filter property "

		''' <summary>
		''' Receipt numbers are filtered as strings with DbType.AnsiString, separately from the
		''' InwardsReceiptId column.
		''' </summary>
		Public Sub SetInwardsReceiptNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")

			SetFilter(ViewTableName, "InwardsReceiptNumber", DbType.AnsiString, value, arithOperator, "Inwards Receipt Number" & arithOperator & " " & description, "InwardsReceiptNumber")

		End Sub

		Public Property InwardsReceiptNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				' Passes String.Empty as the GetFilterValue default.
				Return GetFilterValue(Of String)(ViewTableName, "InwardsReceiptNumber", String.Empty)
			End Get
			Set(ByVal value As String)
				SetFilter(ViewTableName, "InwardsReceiptNumber", DbType.AnsiString, value, arithOperator, "Inwards Receipt Number " & arithOperator & " " & Convert.ToString(value), "InwardsReceiptNumber")
			End Set
		End Property

#End Region


#Region " ReceiptedDate filter property "

		''' <summary>
		''' Single-date filter under the ReceiptedDate column. The From, To and dynamic forms below
		''' use the same column with their own parameter names.
		''' </summary>
		Public Sub SetReceiptedDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")

			SetFilter(ViewTableName, "ReceiptedDate", DbType.DateTime, value, arithOperator, "Receipted Date" & arithOperator & " " & description, "ReceiptedDate")

		End Sub

		Public Property ReceiptedDate(Optional ByVal arithOperator As String = "=") As Date
			Get
				' Passes Nothing, the default Date value, as the fallback. FromReceiptedDate and
				' ToReceiptedDate pass EmptyDateValue instead.
				Return GetFilterValue(Of Date)(ViewTableName, "ReceiptedDate", Nothing)
			End Get
			Set(ByVal value As Date)
				' Convert.ToString(Date) includes the time part and follows the current culture,
				' unlike the ToShortDateString text used by the range members.
				SetFilter(ViewTableName, "ReceiptedDate", DbType.DateTime, value, arithOperator, "Receipted Date " & arithOperator & " " & Convert.ToString(value), "ReceiptedDate")
			End Set
		End Property

		''' <summary>
		''' Forwards to HasDynamicParameter for the ReceiptedDate column, so callers can ask whether
		''' a dynamic date is set.
		''' </summary>
		Public Function HasDynamicReceiptedDate() As Boolean
			Return HasDynamicParameter(ViewTableName, "ReceiptedDate")
		End Function

		''' <summary>
		''' Exposes the type ID of a dynamic ReceiptedDate parameter. The value is a type ID passed
		''' to SetDynamicFilter, not a date.
		''' </summary>
		Public Property ReceiptedDateDynamicParameterTypeID() As String
			Get
				Dim param As DynamicFilterParameter = Me.GetDynamicFilterParameter(ViewTableName, "ReceiptedDate")
				' Returns String.Empty when no dynamic parameter exists, so callers never receive
				' Nothing here.
				If param Is Nothing Then
					Return String.Empty
				End If
				Return param.DynamicParameterTypeID
			End Get
			Set(ByVal value As String)
				' Registers the type ID through SetDynamicFilter with DbType.DateTime for the
				' ReceiptedDate column.
				SetDynamicFilter(ViewTableName, "ReceiptedDate", DbType.DateTime, value, "ReceiptedDate")
			End Set

		End Property

		''' <summary>
		''' Sets both bounds in one call through SetDateRange and supplies separate "&gt;=" and
		''' "&lt;=" texts. For example, the bounds render as "Receipted Date &gt;= " and "Receipted
		''' Date &lt;= " followed by each short date.
		''' </summary>
		Public Sub SetReceiptedDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
			SetDateRange(ViewTableName, "ReceiptedDate", fromDate, toDate, "Receipted Date >= " & fromDate.ToShortDateString, "Receipted Date <= " & toDate.ToShortDateString)
		End Sub

		Public Property FromReceiptedDate() As Date
			Get
				' GetFromParameterName gives the lower bound its own parameter name under the
				' ReceiptedDate column. EmptyDateValue is passed as the default.
				Return GetFilterValue(Of Date)(ViewTableName, "ReceiptedDate", GetFromParameterName("ReceiptedDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
			End Get
			Set(ByVal Value As Date)
				' The operator is fixed to ">=". Only the short date appears in the criteria text.
				SetFilter(ViewTableName, "ReceiptedDate", DbType.DateTime, Value, ">=", "Receipted Date >= " & Value.ToShortDateString, GetFromParameterName("ReceiptedDate"))
			End Set
		End Property

		Public Property ToReceiptedDate() As Date
			Get
				' Reads the upper bound through the name from GetToParameterName, passing
				' EmptyDateValue as the default.
				Return GetFilterValue(Of Date)(ViewTableName, "ReceiptedDate", GetToParameterName("ReceiptedDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
			End Get
			Set(ByVal Value As Date)
				' The operator is fixed to "<=" for the upper bound, which is stored under the
				' to-parameter name.
				SetFilter(ViewTableName, "ReceiptedDate", DbType.DateTime, Value, "<=", "Receipted Date <= " & Value.ToShortDateString, GetToParameterName("ReceiptedDate"))
			End Set
		End Property
#End Region


#Region " SoldTce filter property "

		''' <summary>
		''' Decimal filter on the SoldTce column, following the same pattern as ReceivedTce.
		''' </summary>
		Public Sub SetSoldTce(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")

			SetFilter(ViewTableName, "SoldTce", DbType.Decimal, value, arithOperator, "Sold Tce" & arithOperator & " " & description, "SoldTce")

		End Sub

		Public Property SoldTce(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				' Passes 0 as the GetFilterValue default for SoldTce.
				Return GetFilterValue(Of Decimal)(ViewTableName, "SoldTce", 0)
			End Get
			Set(ByVal value As Decimal)
				SetFilter(ViewTableName, "SoldTce", DbType.Decimal, value, arithOperator, "Sold Tce " & arithOperator & " " & Convert.ToString(value), "SoldTce")
			End Set
		End Property

#End Region


#Region " SoldUnits filter property "

		''' <summary>
		''' Decimal filter on the SoldUnits column.
		''' </summary>
		Public Sub SetSoldUnits(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")

			SetFilter(ViewTableName, "SoldUnits", DbType.Decimal, value, arithOperator, "Sold Units" & arithOperator & " " & description, "SoldUnits")

		End Sub

		Public Property SoldUnits(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				' Passes 0 as the GetFilterValue default for SoldUnits.
				Return GetFilterValue(Of Decimal)(ViewTableName, "SoldUnits", 0)
			End Get
			Set(ByVal value As Decimal)
				SetFilter(ViewTableName, "SoldUnits", DbType.Decimal, value, arithOperator, "Sold Units " & arithOperator & " " & Convert.ToString(value), "SoldUnits")
			End Set
		End Property

#End Region


#Region " UnitPrice filter property "

		''' <summary>
		''' Decimal filter on the UnitPrice column. For example, 2.5 with "&lt;" and description
		''' "2.50" gives "Unit Price&lt; 2.50".
		''' </summary>
		Public Sub SetUnitPrice(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")

			SetFilter(ViewTableName, "UnitPrice", DbType.Decimal, value, arithOperator, "Unit Price" & arithOperator & " " & description, "UnitPrice")

		End Sub

		Public Property UnitPrice(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				' Passes 0 as the GetFilterValue default for UnitPrice.
				Return GetFilterValue(Of Decimal)(ViewTableName, "UnitPrice", 0)
			End Get
			Set(ByVal value As Decimal)
				SetFilter(ViewTableName, "UnitPrice", DbType.Decimal, value, arithOperator, "Unit Price " & arithOperator & " " & Convert.ToString(value), "UnitPrice")
			End Set
		End Property

#End Region


#Region " PerCwt filter property "

		''' <summary>
		''' The property name is PerCwt, but the column key and parameter name are "PerCWT".
		''' Searches or renames must match that exact spelling.
		''' </summary>
		Public Sub SetPerCwt(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")

			SetFilter(ViewTableName, "PerCWT", DbType.Decimal, value, arithOperator, "Per CWT" & arithOperator & " " & description, "PerCWT")

		End Sub

		Public Property PerCwt(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				' Reads the "PerCWT" entry, passing 0 as the default.
				Return GetFilterValue(Of Decimal)(ViewTableName, "PerCWT", 0)
			End Get
			Set(ByVal value As Decimal)
				SetFilter(ViewTableName, "PerCWT", DbType.Decimal, value, arithOperator, "Per CWT " & arithOperator & " " & Convert.ToString(value), "PerCWT")
			End Set
		End Property

#End Region


#Region " GrossSales filter property "

		''' <summary>
		''' Decimal filter on the GrossSales column.
		''' </summary>
		Public Sub SetGrossSales(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")

			SetFilter(ViewTableName, "GrossSales", DbType.Decimal, value, arithOperator, "Gross Sales" & arithOperator & " " & description, "GrossSales")

		End Sub

		Public Property GrossSales(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				' Passes 0 as the GetFilterValue default for GrossSales.
				Return GetFilterValue(Of Decimal)(ViewTableName, "GrossSales", 0)
			End Get
			Set(ByVal value As Decimal)
				SetFilter(ViewTableName, "GrossSales", DbType.Decimal, value, arithOperator, "Gross Sales " & arithOperator & " " & Convert.ToString(value), "GrossSales")
			End Set
		End Property

#End Region


#Region " SalesTotal filter property "

		''' <summary>
		''' Decimal filter on the SalesTotal column.
		''' </summary>
		Public Sub SetSalesTotal(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")

			SetFilter(ViewTableName, "SalesTotal", DbType.Decimal, value, arithOperator, "Sales Total" & arithOperator & " " & description, "SalesTotal")

		End Sub

		Public Property SalesTotal(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				' Passes 0 as the GetFilterValue default for SalesTotal.
				Return GetFilterValue(Of Decimal)(ViewTableName, "SalesTotal", 0)
			End Get
			Set(ByVal value As Decimal)
				SetFilter(ViewTableName, "SalesTotal", DbType.Decimal, value, arithOperator, "Sales Total " & arithOperator & " " & Convert.ToString(value), "SalesTotal")
			End Set
		End Property

#End Region

#Region " SalesActual filter property "

		''' <summary>
		''' Decimal filter on the SalesActual column, the last one in this class, following the same
		''' Set method and property pattern.
		''' </summary>
		Public Sub SetSalesActual(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")

			SetFilter(ViewTableName, "SalesActual", DbType.Decimal, value, arithOperator, "Sales Actual" & arithOperator & " " & description, "SalesActual")

		End Sub

		Public Property SalesActual(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				' Passes 0 as the GetFilterValue default for SalesActual.
				Return GetFilterValue(Of Decimal)(ViewTableName, "SalesActual", 0)
			End Get
			Set(ByVal value As Decimal)
				SetFilter(ViewTableName, "SalesActual", DbType.Decimal, value, arithOperator, "Sales Actual " & arithOperator & " " & Convert.ToString(value), "SalesActual")
			End Set
		End Property

#End Region
	End Class

End Class
