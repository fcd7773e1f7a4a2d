' Gives typed filter arguments for two report views, each nested in ReportDataFactory and built on
' Torvovia.Core.FilterArguments. Every property and Set method turns one view column into a call
' on the inherited filter store, keyed by view name and column name, with a DbType, a comparison
' operator and a readable description. Single-value properties, multi-value Ids lists and the
' From/To date bounds of one column all pass the same view/column key, so they meet in one stored
' filter set rather than in fields of their own. The _DataSource lookups only return data once the
' inherited mSysArgs is set.
Imports System.ComponentModel
Imports DorleZa.DapperObjects
Imports Dapper

Partial Public Class ReportDataFactory
	Implements Torvovia.Core.IReportDataFactory

	Partial Public Class CreditLimitReportCriteriaArguments
		Inherits Torvovia.Core.FilterArguments

#Region "Members"

#Region "Filter Attribute: CustomerGroupId"
		''' <summary>
		''' Gives the CustomerGroupID filter as a list, whether it was stored as one value or as
		''' many. The key string "CustomerGroupID" must match, casing included, in the getter, the
		''' setter, SetCustomerGroupIds and FieldNames.CustomerGroupId, or they will address
		''' different filters.
		''' </summary>
		Public Property CustomerGroupIds() As System.Collections.Generic.List(Of Object)
			Get
				Dim _filter As Torvovia.Core.FilterParameter = MyBase.GetFilterParameter("vw_CreditLimitReport", "CustomerGroupID")
				' When no filter exists, a new empty list comes back rather than Nothing, so
				' callers can loop or check Count without a null test.
				If _filter Is Nothing Then
					Return New System.Collections.Generic.List(Of Object)
				Else
					Dim _list As System.Collections.Generic.List(Of Object) = New System.Collections.Generic.List(Of Object)
					' A stored list is copied element by element into a fresh List(Of Object), so
					' changing the returned list does not touch the stored value. A stored String
					' is not an IList, so it falls to the single-value branch.
					If TypeOf _filter.FieldValue Is System.Collections.IList Then
						For Each objValue As Object In CType(_filter.FieldValue, System.Collections.IList)
							_list.Add(objValue)
						Next
					Else
						' A scalar such as 7 becomes the one-element list {7}. A FieldValue of
						' Nothing fails the TypeOf test too and yields a list holding a single
						' Nothing.
						_list.Add(_filter.FieldValue)
					End If

					Return _list
				End If
			End Get
			Set
				' The setter passes no description or parameter name. Use SetCustomerGroupIds when
				' the filter must show a readable summary.
				Call MyBase.SetFilter("vw_CreditLimitReport", "CustomerGroupID", DbType.Int32, Value, "=")
			End Set
		End Property
		''' <summary>
		''' Stores the chosen ids and builds the description from the matching display codes, which
		''' are a separate list and are never checked against values for length or order.
		''' </summary>
		Public Sub SetCustomerGroupIds(values As System.Collections.Generic.List(Of Object), codes As System.Collections.Generic.List(Of Object))
			Dim strDescription As String
			'AUTO-S-FDA0BBAF-E99C-47EC-B97F-E16FC4587151-CustomerGroupId
			If codes IsNot Nothing Then
				' String.Join converts each code to text. For example, codes {"RET", "WHS"} give
				' "RET, WHS".
				strDescription = String.Join(", ", codes)
				' An empty codes list joins to "", so the description stays empty instead of
				' becoming "Customer Group = ()".
				If Len(strDescription) > 0 Then
					strDescription = "Customer Group = (" & strDescription & ")"
				End If
			Else
				strDescription = String.Empty
			End If
			' For the example above, the filter gets values with "=" and the description "Customer
			' Group = (RET, WHS)". The last argument repeats the column key.
			Call MyBase.SetFilter("vw_CreditLimitReport", "CustomerGroupID", DbType.Int32, values, "=", strDescription, "CustomerGroupID")
			'AUTO-E-FDA0BBAF-E99C-47EC-B97F-E16FC4587151-CustomerGroupId
		End Sub
	#End Region
#Region "Filter Attribute: CustomerGroupCode"
		''' <summary>
		''' Here the description is the label, the operator and the caller's own description text.
		''' For example, ("G1", "Retail", "&lt;&gt;") gives "Customer Group Code&lt;&gt; Retail".
		''' The property setter below puts a space on both sides of the operator instead.
		''' </summary>
		Public Sub SetCustomerGroupCode(value As String, description As String, Optional arithOperator As String = "=")
			Call MyBase.SetFilter("vw_CreditLimitReport", "CustomerGroupCode", DbType.AnsiString, value, arithOperator, "Customer Group Code" & arithOperator & " " & description, "CustomerGroupCode")
		End Sub
		''' <summary>
		''' A parameterised property, written as args.CustomerGroupCode("&lt;&gt;") = "G1". The
		''' operator only affects the setter; the getter returns the stored value whatever operator
		''' is passed.
		''' </summary>
		Public Property CustomerGroupCode(Optional arithOperator As String = "=") As String
			Get
				' String.Empty is supplied as the default argument. The other typed getters pass
				' their own type's default: 0, 0D, or Nothing for dates.
				Return MyBase.GetFilterValue(Of String)("vw_CreditLimitReport", "CustomerGroupCode", String.Empty)
			End Get
			Set
				Call MyBase.SetFilter("vw_CreditLimitReport", "CustomerGroupCode", DbType.AnsiString, Value, arithOperator, "Customer Group Code " & arithOperator & " " & Convert.ToString(Value), "CustomerGroupCode")
			End Set
		End Property
	#End Region
#Region "Filter Attribute: CustomerGroupDescription"
		Public Sub SetCustomerGroupDescription(value As String, description As String, Optional arithOperator As String = "=")
			Call MyBase.SetFilter("vw_CreditLimitReport", "CustomerGroupDescription", DbType.AnsiString, value, arithOperator, "Customer Group Description" & arithOperator & " " & description, "CustomerGroupDescription")
		End Sub
		Public Property CustomerGroupDescription(Optional arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)("vw_CreditLimitReport", "CustomerGroupDescription", String.Empty)
			End Get
			Set
				Call MyBase.SetFilter("vw_CreditLimitReport", "CustomerGroupDescription", DbType.AnsiString, Value, arithOperator, "Customer Group Description " & arithOperator & " " & Convert.ToString(Value), "CustomerGroupDescription")
			End Set
		End Property
	#End Region
#Region "Filter Attribute: EntityId"
		''' <summary>
		''' EntityId, SetEntityId, EntityIds and SetEntityIds all use the key
		''' ("vw_CreditLimitReport", "EntityId"), so they describe one filter seen either as one
		''' Integer or as a list.
		''' </summary>
		Public Sub SetEntityId(value As Integer, description As String, Optional arithOperator As String = "=")
			Call MyBase.SetFilter("vw_CreditLimitReport", "EntityId", DbType.Int32, value, arithOperator, "Entity" & arithOperator & " " & description, "EntityId")
		End Sub
		Public Property EntityId(Optional arithOperator As String = "=") As Integer
			Get
				' Reads the EntityId filter as an Integer, with 0 supplied as the default
				' argument.
				Return MyBase.GetFilterValue(Of Integer)("vw_CreditLimitReport", "EntityId", 0)
			End Get
			Set
				Call MyBase.SetFilter("vw_CreditLimitReport", "EntityId", DbType.Int32, Value, arithOperator, "Entity " & arithOperator & " " & Convert.ToString(Value), "EntityId")
			End Set
		End Property
		''' <summary>
		''' Feeds an entity picker. The result is computed on every read and is not cached.
		''' </summary>
		Public ReadOnly Property Entity_DataSource() As System.Data.DataTable
			Get
				'AUTO-S-3FF66B7C-C5DE-42EE-9E84-733B4CB1D6EC-EntityId
				If mSysArgs Is Nothing Then
					Return Nothing
				Else
					' Each read builds a new Entity around the shared mSysArgs and fetches its
					' combo list again, so callers that read this often should keep the DataTable
					' themselves.
					Return New Entity(mSysArgs).FetchListForComboControl()
				End If
				'AUTO-E-3FF66B7C-C5DE-42EE-9E84-733B4CB1D6EC-EntityId
			End Get
		End Property
		''' <summary>
		''' Same list behaviour as CustomerGroupIds, over the EntityId column. A single id stored by
		''' SetEntityId comes back as a one-element list.
		''' </summary>
		Public Property EntityIds() As System.Collections.Generic.List(Of Object)
			Get
				Dim _filter As Torvovia.Core.FilterParameter = MyBase.GetFilterParameter("vw_CreditLimitReport", "EntityId")
				If _filter Is Nothing Then
					Return New System.Collections.Generic.List(Of Object)
				Else
					Dim _list As System.Collections.Generic.List(Of Object) = New System.Collections.Generic.List(Of Object)
					If TypeOf _filter.FieldValue Is System.Collections.IList Then
						For Each objValue As Object In CType(_filter.FieldValue, System.Collections.IList)
							_list.Add(objValue)
						Next
					Else
						_list.Add(_filter.FieldValue)
					End If

					Return _list
				End If
			End Get
			Set
				' Like the other Ids setters, this stores "=" with no description, so a summary
				' shown to users stays blank unless SetEntityIds is used.
				Call MyBase.SetFilter("vw_CreditLimitReport", "EntityId", DbType.Int32, Value, "=")
			End Set
		End Property
		''' <summary>
		''' Example: codes {"E01"} give the description "Entity = (E01)", and codes of Nothing leave
		''' it empty.
		''' </summary>
		Public Sub SetEntityIds(values As System.Collections.Generic.List(Of Object), codes As System.Collections.Generic.List(Of Object))
			Dim strDescription As String
			'AUTO-S-DBE815E8-83D9-4DE7-ADD1-667BEE7BDD33-EntityId
			If codes IsNot Nothing Then
				strDescription = String.Join(", ", codes)
				If Len(strDescription) > 0 Then
					strDescription = "Entity = (" & strDescription & ")"
				End If
			Else
				strDescription = String.Empty
			End If
			Call MyBase.SetFilter("vw_CreditLimitReport", "EntityId", DbType.Int32, values, "=", strDescription, "EntityId")
			'AUTO-E-DBE815E8-83D9-4DE7-ADD1-667BEE7BDD33-EntityId
		End Sub
	#End Region
#Region "Filter Attribute: EntityCode"
		Public Sub SetEntityCode(value As String, description As String, Optional arithOperator As String = "=")
			Call MyBase.SetFilter("vw_CreditLimitReport", "EntityCode", DbType.AnsiString, value, arithOperator, "Entity Code" & arithOperator & " " & description, "EntityCode")
		End Sub
		''' <summary>
		''' Same string pattern as CustomerGroupCode: the getter ignores arithOperator, and the
		''' setter writes "Entity Code &lt;op&gt; &lt;value&gt;".
		''' </summary>
		Public Property EntityCode(Optional arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)("vw_CreditLimitReport", "EntityCode", String.Empty)
			End Get
			Set
				Call MyBase.SetFilter("vw_CreditLimitReport", "EntityCode", DbType.AnsiString, Value, arithOperator, "Entity Code " & arithOperator & " " & Convert.ToString(Value), "EntityCode")
			End Set
		End Property
	#End Region
#Region "Filter Attribute: EntityName"
		Public Sub SetEntityName(value As String, description As String, Optional arithOperator As String = "=")
			Call MyBase.SetFilter("vw_CreditLimitReport", "EntityName", DbType.AnsiString, value, arithOperator, "Entity Name" & arithOperator & " " & description, "EntityName")
		End Sub
		Public Property EntityName(Optional arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)("vw_CreditLimitReport", "EntityName", String.Empty)
			End Get
			Set
				Call MyBase.SetFilter("vw_CreditLimitReport", "EntityName", DbType.AnsiString, Value, arithOperator, "Entity Name " & arithOperator & " " & Convert.ToString(Value), "EntityName")
			End Set
		End Property
	#End Region
#Region "Filter Attribute: CurrencyId"
		''' <summary>
		''' The currency members mirror the entity ones: a single Integer, a lookup source and a
		''' list, all on the "CurrencyId" key.
		''' </summary>
		Public Sub SetCurrencyId(value As Integer, description As String, Optional arithOperator As String = "=")
			Call MyBase.SetFilter("vw_CreditLimitReport", "CurrencyId", DbType.Int32, value, arithOperator, "Currency" & arithOperator & " " & description, "CurrencyId")
		End Sub
		Public Property CurrencyId(Optional arithOperator As String = "=") As Integer
			Get
				Return MyBase.GetFilterValue(Of Integer)("vw_CreditLimitReport", "CurrencyId", 0)
			End Get
			Set
				Call MyBase.SetFilter("vw_CreditLimitReport", "CurrencyId", DbType.Int32, Value, arithOperator, "Currency " & arithOperator & " " & Convert.ToString(Value), "CurrencyId")
			End Set
		End Property
		''' <summary>
		''' Returns Nothing until mSysArgs is set, so a bound combo shows no rows rather than
		''' throwing.
		''' </summary>
		Public ReadOnly Property Currency_DataSource() As System.Data.DataTable
			Get
				'AUTO-S-251D2254-2328-4CC5-8EE2-112B9870E3E5-CurrencyId
				If mSysArgs Is Nothing Then
					Return Nothing
				Else
					Return New Currency(mSysArgs).FetchListForComboControl()
				End If
				'AUTO-E-251D2254-2328-4CC5-8EE2-112B9870E3E5-CurrencyId
			End Get
		End Property
		''' <summary>
		''' Copies a stored list or wraps a scalar. For example, a stored value of 3 reads back as
		''' {3}.
		''' </summary>
		Public Property CurrencyIds() As System.Collections.Generic.List(Of Object)
			Get
				Dim _filter As Torvovia.Core.FilterParameter = MyBase.GetFilterParameter("vw_CreditLimitReport", "CurrencyId")
				If _filter Is Nothing Then
					Return New System.Collections.Generic.List(Of Object)
				Else
					Dim _list As System.Collections.Generic.List(Of Object) = New System.Collections.Generic.List(Of Object)
					If TypeOf _filter.FieldValue Is System.Collections.IList Then
						For Each objValue As Object In CType(_filter.FieldValue, System.Collections.IList)
							_list.Add(objValue)
						Next
					Else
						_list.Add(_filter.FieldValue)
					End If

					Return _list
				End If
			End Get
			Set
				Call MyBase.SetFilter("vw_CreditLimitReport", "CurrencyId", DbType.Int32, Value, "=")
			End Set
		End Property
		''' <summary>
		''' Example: codes {"EUR", "USD"} give "Currency = (EUR, USD)". An empty codes list leaves
		''' the description empty.
		''' </summary>
		Public Sub SetCurrencyIds(values As System.Collections.Generic.List(Of Object), codes As System.Collections.Generic.List(Of Object))
			Dim strDescription As String
			'AUTO-S-0BF3F710-B4B9-4E5C-9B1A-BA28DAD45ADE-CurrencyId
			If codes IsNot Nothing Then
				strDescription = String.Join(", ", codes)
				If Len(strDescription) > 0 Then
					strDescription = "Currency = (" & strDescription & ")"
				End If
			Else
				strDescription = String.Empty
			End If
			Call MyBase.SetFilter("vw_CreditLimitReport", "CurrencyId", DbType.Int32, values, "=", strDescription, "CurrencyId")
			'AUTO-E-0BF3F710-B4B9-4E5C-9B1A-BA28DAD45ADE-CurrencyId
		End Sub
	#End Region
#Region "Filter Attribute: CurrencyCode"
		Public Sub SetCurrencyCode(value As String, description As String, Optional arithOperator As String = "=")
			Call MyBase.SetFilter("vw_CreditLimitReport", "CurrencyCode", DbType.AnsiString, value, arithOperator, "Currency Code" & arithOperator & " " & description, "CurrencyCode")
		End Sub
		Public Property CurrencyCode(Optional arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)("vw_CreditLimitReport", "CurrencyCode", String.Empty)
			End Get
			Set
				Call MyBase.SetFilter("vw_CreditLimitReport", "CurrencyCode", DbType.AnsiString, Value, arithOperator, "Currency Code " & arithOperator & " " & Convert.ToString(Value), "CurrencyCode")
			End Set
		End Property
	#End Region
#Region "Filter Attribute: CurrencyDescription"
		Public Sub SetCurrencyDescription(value As String, description As String, Optional arithOperator As String = "=")
			Call MyBase.SetFilter("vw_CreditLimitReport", "CurrencyDescription", DbType.AnsiString, value, arithOperator, "Currency Description" & arithOperator & " " & description, "CurrencyDescription")
		End Sub
		Public Property CurrencyDescription(Optional arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)("vw_CreditLimitReport", "CurrencyDescription", String.Empty)
			End Get
			Set
				Call MyBase.SetFilter("vw_CreditLimitReport", "CurrencyDescription", DbType.AnsiString, Value, arithOperator, "Currency Description " & arithOperator & " " & Convert.ToString(Value), "CurrencyDescription")
			End Set
		End Property
	#End Region
#Region "Filter Attribute: CreditLimitAmount"
		''' <summary>
		''' The Decimal is passed as DbType.Decimal, and the description uses the caller's text
		''' rather than the number.
		''' </summary>
		Public Sub SetCreditLimitAmount(value As Decimal, description As String, Optional arithOperator As String = "=")
			Call MyBase.SetFilter("vw_CreditLimitReport", "CreditLimitAmount", DbType.Decimal, value, arithOperator, "Credit Limit Amount" & arithOperator & " " & description, "CreditLimitAmount")
		End Sub
		Public Property CreditLimitAmount(Optional arithOperator As String = "=") As Decimal
			Get
				' 0D is supplied as the default argument, so an unset amount and a filter on
				' exactly zero look the same to this getter.
				Return MyBase.GetFilterValue(Of Decimal)("vw_CreditLimitReport", "CreditLimitAmount", 0D)
			End Get
			Set
				Call MyBase.SetFilter("vw_CreditLimitReport", "CreditLimitAmount", DbType.Decimal, Value, arithOperator, "Credit Limit Amount " & arithOperator & " " & Convert.ToString(Value), "CreditLimitAmount")
			End Set
		End Property
	#End Region
#Region "Filter Attribute: CurrentCreditAmount"
		Public Sub SetCurrentCreditAmount(value As Decimal, description As String, Optional arithOperator As String = "=")
			Call MyBase.SetFilter("vw_CreditLimitReport", "CurrentCreditAmount", DbType.Decimal, value, arithOperator, "Current Credit Amount" & arithOperator & " " & description, "CurrentCreditAmount")
		End Sub
		Public Property CurrentCreditAmount(Optional arithOperator As String = "=") As Decimal
			Get
				Return MyBase.GetFilterValue(Of Decimal)("vw_CreditLimitReport", "CurrentCreditAmount", 0D)
			End Get
			Set
				Call MyBase.SetFilter("vw_CreditLimitReport", "CurrentCreditAmount", DbType.Decimal, Value, arithOperator, "Current Credit Amount " & arithOperator & " " & Convert.ToString(Value), "CurrentCreditAmount")
			End Set
		End Property
	#End Region
#Region "Filter Attribute: WarningLevelPercentage"
		''' <summary>
		''' Same Decimal pattern as the credit amounts. The value is passed on as given, with no
		''' range check here.
		''' </summary>
		Public Sub SetWarningLevelPercentage(value As Decimal, description As String, Optional arithOperator As String = "=")
			Call MyBase.SetFilter("vw_CreditLimitReport", "WarningLevelPercentage", DbType.Decimal, value, arithOperator, "Warning Level Percentage" & arithOperator & " " & description, "WarningLevelPercentage")
		End Sub
		Public Property WarningLevelPercentage(Optional arithOperator As String = "=") As Decimal
			Get
				Return MyBase.GetFilterValue(Of Decimal)("vw_CreditLimitReport", "WarningLevelPercentage", 0D)
			End Get
			Set
				Call MyBase.SetFilter("vw_CreditLimitReport", "WarningLevelPercentage", DbType.Decimal, Value, arithOperator, "Warning Level Percentage " & arithOperator & " " & Convert.ToString(Value), "WarningLevelPercentage")
			End Set
		End Property
	#End Region
#Region "Filter Attribute: FromDate"
		''' <summary>
		''' FromDate is a view column. Its filter can be set as one value with an operator, as a
		''' dynamic parameter, or as a &gt;=/&lt;= pair through the From/To properties below.
		''' </summary>
		Public Sub SetFromDate(value As Date, description As String, Optional arithOperator As String = "=")
			Call MyBase.SetFilter("vw_CreditLimitReport", "FromDate", DbType.DateTime, value, arithOperator, "From Date" & arithOperator & " " & description, "FromDate")
		End Sub
		Public Property FromDate(Optional arithOperator As String = "=") As Date
			Get
				' Nothing for a Date is the type's default value. The bound getters below use
				' Constants.EmptyDateValue instead, so check which one applies before comparing to
				' "unset".
				Return MyBase.GetFilterValue(Of Date)("vw_CreditLimitReport", "FromDate", Nothing)
			End Get
			Set
				Call MyBase.SetFilter("vw_CreditLimitReport", "FromDate", DbType.DateTime, Value, arithOperator, "From Date " & arithOperator & " " & Convert.ToString(Value), "FromDate")
			End Set
		End Property
		''' <summary>
		''' Asks the base whether a dynamic filter is registered under the FromDate key. It does not
		''' look at the fixed-value filters.
		''' </summary>
		Public Function HasDynamicFromDate() As Boolean
			Return Me.HasDynamicParameter("vw_CreditLimitReport", "FromDate")
		End Function
		''' <summary>
		''' The getter returns String.Empty when no dynamic filter exists, otherwise the stored type
		''' id. The setter registers the given id as a DateTime dynamic filter on FromDate.
		''' </summary>
		Public Property FromDateDynamicParameterTypeID() As String
			Get
				Dim _filter As Torvovia.Core.DynamicFilterParameter = MyBase.GetDynamicFilterParameter("vw_CreditLimitReport", "FromDate")
				If _filter Is Nothing Then
					Return String.Empty
				Else
					Return _filter.DynamicParameterTypeID
				End If
			End Get
			Set
				' The final "FromDate" argument repeats the column key as the parameter name, the
				' same as the fixed-value setters.
				Call MyBase.SetDynamicFilter("vw_CreditLimitReport", "FromDate", DbType.DateTime, Value, "FromDate")
			End Set
		End Property
		''' <summary>
		''' Sets both bounds at once. Each description formats its date with ToShortDateString, so
		''' its text follows the current culture's short date pattern.
		''' </summary>
		Public Sub SetFromDateDateRange(fromDate As Date, toDate As Date)
			Call MyBase.SetDateRange("vw_CreditLimitReport", "FromDate", fromDate, toDate, "From Date >= " & fromDate.ToShortDateString, "From Date <= " & toDate.ToShortDateString)
		End Sub
		''' <summary>
		''' The lower bound on the FromDate column, stored under the name from
		''' GetFromParameterName("FromDate"). Because of that name it can sit beside the upper bound
		''' on the same column.
		''' </summary>
		Public Property FromFromDate() As Date
			Get
				' The four-argument overload picks one named bound out of the column's filters,
				' with EmptyDateValue as its default argument.
				Return MyBase.GetFilterValue(Of Date)("vw_CreditLimitReport", "FromDate", MyBase.GetFromParameterName("FromDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
			End Get
			Set
				Call MyBase.SetFilter("vw_CreditLimitReport", "FromDate", DbType.DateTime, Value, ">=", "From Date >= " & Value.ToShortDateString, MyBase.GetFromParameterName("FromDate"))
			End Set
		End Property
		''' <summary>
		''' The upper bound on the FromDate column: operator "&lt;=" under
		''' GetToParameterName("FromDate"). Despite the name, it has nothing to do with the ToDate
		''' column.
		''' </summary>
		Public Property ToFromDate() As Date
			Get
				Return MyBase.GetFilterValue(Of Date)("vw_CreditLimitReport", "FromDate", MyBase.GetToParameterName("FromDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
			End Get
			Set
				Call MyBase.SetFilter("vw_CreditLimitReport", "FromDate", DbType.DateTime, Value, "<=", "From Date <= " & Value.ToShortDateString, MyBase.GetToParameterName("FromDate"))
			End Set
		End Property

	#End Region
#Region "Filter Attribute: ToDate"
		''' <summary>
		''' ToDate repeats the FromDate pattern on its own column key, so its filters are kept apart
		''' from FromDate's.
		''' </summary>
		Public Sub SetToDate(value As Date, description As String, Optional arithOperator As String = "=")
			Call MyBase.SetFilter("vw_CreditLimitReport", "ToDate", DbType.DateTime, value, arithOperator, "To Date" & arithOperator & " " & description, "ToDate")
		End Sub
		Public Property ToDate(Optional arithOperator As String = "=") As Date
			Get
				Return MyBase.GetFilterValue(Of Date)("vw_CreditLimitReport", "ToDate", Nothing)
			End Get
			Set
				Call MyBase.SetFilter("vw_CreditLimitReport", "ToDate", DbType.DateTime, Value, arithOperator, "To Date " & arithOperator & " " & Convert.ToString(Value), "ToDate")
			End Set
		End Property
		''' <summary>
		''' Only reports a dynamic filter on ToDate. A fixed ToDate value does not make this True.
		''' </summary>
		Public Function HasDynamicToDate() As Boolean
			Return Me.HasDynamicParameter("vw_CreditLimitReport", "ToDate")
		End Function
		''' <summary>
		''' Returns String.Empty when ToDate has no dynamic filter. The setter stores Value as the
		''' type id with DbType.DateTime.
		''' </summary>
		Public Property ToDateDynamicParameterTypeID() As String
			Get
				Dim _filter As Torvovia.Core.DynamicFilterParameter = MyBase.GetDynamicFilterParameter("vw_CreditLimitReport", "ToDate")
				If _filter Is Nothing Then
					Return String.Empty
				Else
					Return _filter.DynamicParameterTypeID
				End If
			End Get
			Set
				Call MyBase.SetDynamicFilter("vw_CreditLimitReport", "ToDate", DbType.DateTime, Value, "ToDate")
			End Set
		End Property
		''' <summary>
		''' The fromDate and toDate parameters bound the ToDate column, giving descriptions "To Date
		''' &gt;= …" and "To Date &lt;= …".
		''' </summary>
		Public Sub SetToDateDateRange(fromDate As Date, toDate As Date)
			Call MyBase.SetDateRange("vw_CreditLimitReport", "ToDate", fromDate, toDate, "To Date >= " & fromDate.ToShortDateString, "To Date <= " & toDate.ToShortDateString)
		End Sub
		''' <summary>
		''' The lower bound (&gt;=) on the ToDate column, named by GetFromParameterName("ToDate").
		''' </summary>
		Public Property FromToDate() As Date
			Get
				Return MyBase.GetFilterValue(Of Date)("vw_CreditLimitReport", "ToDate", MyBase.GetFromParameterName("ToDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
			End Get
			Set
				Call MyBase.SetFilter("vw_CreditLimitReport", "ToDate", DbType.DateTime, Value, ">=", "To Date >= " & Value.ToShortDateString, MyBase.GetFromParameterName("ToDate"))
			End Set
		End Property
		''' <summary>
		''' The upper bound (&lt;=) on the ToDate column. The getter falls back to EmptyDateValue
		''' when that bound is missing.
		''' </summary>
		Public Property ToToDate() As Date
			Get
				Return MyBase.GetFilterValue(Of Date)("vw_CreditLimitReport", "ToDate", MyBase.GetToParameterName("ToDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
			End Get
			Set
				Call MyBase.SetFilter("vw_CreditLimitReport", "ToDate", DbType.DateTime, Value, "<=", "To Date <= " & Value.ToShortDateString, MyBase.GetToParameterName("ToDate"))
			End Set
		End Property

	#End Region
#End Region

		''' <summary>
		''' Column names of vw_CreditLimitReport as string constants. Their spelling and casing
		''' match the key strings passed to SetFilter above, such as "CustomerGroupID" but
		''' "EntityId".
		''' </summary>
		Public Class FieldNames
			''' <summary>
			''' The three Customer constants have no filter members in this class. They only name
			''' columns.
			''' </summary>
			Public Const CustomerId = "CustomerID"
' AUTO_FIELD_MARKER_CONST CustomerId
			Public Const CustomerCode = "CustomerCode"
' AUTO_FIELD_MARKER_CONST CustomerCode
			Public Const CustomerDescription = "CustomerDescription"
' AUTO_FIELD_MARKER_CONST CustomerDescription
			Public Const CustomerGroupId = "CustomerGroupID"
' AUTO_FIELD_MARKER_CONST CustomerGroupId
			Public Const CustomerGroupCode = "CustomerGroupCode"
' AUTO_FIELD_MARKER_CONST CustomerGroupCode
			Public Const CustomerGroupDescription = "CustomerGroupDescription"
' AUTO_FIELD_MARKER_CONST CustomerGroupDescription
			Public Const EntityId = "EntityId"
' AUTO_FIELD_MARKER_CONST EntityId
			Public Const EntityCode = "EntityCode"
' AUTO_FIELD_MARKER_CONST EntityCode
			Public Const EntityName = "EntityName"
' AUTO_FIELD_MARKER_CONST EntityName
			Public Const CurrencyId = "CurrencyId"
' AUTO_FIELD_MARKER_CONST CurrencyId
			Public Const CurrencyCode = "CurrencyCode"
' AUTO_FIELD_MARKER_CONST CurrencyCode
			Public Const CurrencyDescription = "CurrencyDescription"
' AUTO_FIELD_MARKER_CONST CurrencyDescription
			Public Const CreditLimitAmount = "CreditLimitAmount"
' AUTO_FIELD_MARKER_CONST CreditLimitAmount
			Public Const CurrentCreditAmount = "CurrentCreditAmount"
' AUTO_FIELD_MARKER_CONST CurrentCreditAmount
			Public Const WarningLevelPercentage = "WarningLevelPercentage"
' AUTO_FIELD_MARKER_CONST WarningLevelPercentage
			Public Const FromDate = "FromDate"
' AUTO_FIELD_MARKER_CONST FromDate
			Public Const ToDate = "ToDate"
' AUTO_FIELD_MARKER_CONST ToDate

		End Class
'AUTO-S-6DADAF91-D840-49F5-BF80-8A0CB5CBB63F-TopOfPartialClassCollection
'AUTO-S-18C49726-1E77-43CC-8E56-50E869AA7D8C-TopOfPartialClass
'AUTO-E-18C49726-1E77-43CC-8E56-50E869AA7D8C-TopOfPartialClass
'AUTO-E-6DADAF91-D840-49F5-BF80-8A0CB5CBB63F-TopOfPartialClassCollection
	End Class


	Partial Public Class InstoreProductSummaryPivotCriteriaArguments
		Inherits Torvovia.Core.FilterArguments

		''' <summary>
		''' The members below repeat the literal "vw_InstoreProductSummaryPivot" instead of reading
		''' this constant, so changing the constant alone does not move their filters.
		''' </summary>
		Public Const ViewTableName As String = "vw_InstoreProductSummaryPivot"
		''' <summary>
		''' Leaves the filter store as the base class sets it up, with nothing added here.
		''' </summary>
		Public Sub New()

		End Sub

		''' <summary>
		''' Hands an existing FilterArguments to the base LoadFromBaseArgs, so the typed members
		''' below read whatever that call loads from args.
		''' </summary>
		Public Sub New(ByVal args As Torvovia.Core.FilterArguments)
			Call MyBase.LoadFromBaseArgs(args)
		End Sub

#Region "Filter Attribute: InwardsReceiptId"
		''' <summary>
		''' The property below carries attributes: DisplayName gives the label "Inwards Receipt",
		''' RadPropertyKey names the same view/column key used in every call, and UIHint names the
		''' "MultiSelectInwardsReceipts" editor. These must stay in line with the key strings if the
		''' column is renamed.
		''' </summary>
		Public Sub SetInwardsReceiptId(value As Integer, description As String, Optional arithOperator As String = "=")
			Call MyBase.SetFilter("vw_InstoreProductSummaryPivot", "InwardsReceiptId", DbType.Int32, value, arithOperator, "Inwards Receipt" & arithOperator & " " & description, "InwardsReceiptId")
		End Sub
		'AUTO-S-4AFD4D73-55E7-435A-BD78-F4B7B435180F-AttributeProperty
		<System.ComponentModel.DisplayName("Inwards Receipt")>
		<Torvovia.Interfaces.RadPropertyKey("vw_InstoreProductSummaryPivot", "InwardsReceiptId")>
		<System.ComponentModel.DataAnnotations.UIHint("MultiSelectInwardsReceipts")>
		<Torvovia.Interfaces.RadListFilterAttribute(True, 0I)>
		Public Property InwardsReceiptId(Optional arithOperator As String = "=") As Integer
			Get
				Return MyBase.GetFilterValue(Of Integer)("vw_InstoreProductSummaryPivot", "InwardsReceiptId", 0)
			End Get
			Set
				Call MyBase.SetFilter("vw_InstoreProductSummaryPivot", "InwardsReceiptId", DbType.Int32, Value, arithOperator, "Inwards Receipt " & arithOperator & " " & Convert.ToString(Value), "InwardsReceiptId")
			End Set
		End Property
		'AUTO-E-4AFD4D73-55E7-435A-BD78-F4B7B435180F-AttributeProperty
		Public ReadOnly Property InwardsReceipt_DataSource() As System.Data.DataTable
			Get
				'AUTO-S-4AFD4D73-55E7-435A-BD78-F4B7B435180F-InwardsReceiptId
				If mSysArgs Is Nothing Then
					' Without mSysArgs there is no lookup list. Otherwise each read fetches a
					' fresh combo list through a new InwardsReceipt.
					Return Nothing
				Else
					Return New InwardsReceipt(mSysArgs).FetchListForComboControl()
				End If
				'AUTO-E-4AFD4D73-55E7-435A-BD78-F4B7B435180F-InwardsReceiptId
			End Get
		End Property
		''' <summary>
		''' Same copy-or-wrap list logic as the credit-limit Ids properties. It shares the
		''' "InwardsReceiptId" key with the single-value property above.
		''' </summary>
		Public Property InwardsReceiptIds() As System.Collections.Generic.List(Of Object)
			Get
				Dim _filter As Torvovia.Core.FilterParameter = MyBase.GetFilterParameter("vw_InstoreProductSummaryPivot", "InwardsReceiptId")
				If _filter Is Nothing Then
					Return New System.Collections.Generic.List(Of Object)
				Else
					Dim _list As System.Collections.Generic.List(Of Object) = New System.Collections.Generic.List(Of Object)
					If TypeOf _filter.FieldValue Is System.Collections.IList Then
						For Each objValue As Object In CType(_filter.FieldValue, System.Collections.IList)
							_list.Add(objValue)
						Next
					Else
						_list.Add(_filter.FieldValue)
					End If

					Return _list
				End If
			End Get
			Set
				Call MyBase.SetFilter("vw_InstoreProductSummaryPivot", "InwardsReceiptId", DbType.Int32, Value, "=")
			End Set
		End Property
		''' <summary>
		''' Example: codes {"R10", "R11"} give "Inwards Receipt = (R10, R11)", stored with values
		''' under "=".
		''' </summary>
		Public Sub SetInwardsReceiptIds(values As System.Collections.Generic.List(Of Object), codes As System.Collections.Generic.List(Of Object))
			Dim strDescription As String
			'AUTO-S-4AFD4D73-55E7-435A-BD78-F4B7B435180F-InwardsReceiptId
			If codes IsNot Nothing Then
				strDescription = String.Join(", ", codes)
				If Len(strDescription) > 0 Then
					strDescription = "Inwards Receipt = (" & strDescription & ")"
				End If
			Else
				strDescription = String.Empty
			End If
			Call MyBase.SetFilter("vw_InstoreProductSummaryPivot", "InwardsReceiptId", DbType.Int32, values, "=", strDescription, "InwardsReceiptId")
			'AUTO-E-4AFD4D73-55E7-435A-BD78-F4B7B435180F-InwardsReceiptId
		End Sub
	#End Region
#Region "Filter Attribute: ReceiptedDate"
		''' <summary>
		''' ReceiptedDate follows the same date pattern as FromDate: a single value, a dynamic
		''' parameter, or a pair of bounds on one column.
		''' </summary>
		Public Sub SetReceiptedDate(value As Date, description As String, Optional arithOperator As String = "=")
			Call MyBase.SetFilter("vw_InstoreProductSummaryPivot", "ReceiptedDate", DbType.DateTime, value, arithOperator, "Receipted Date" & arithOperator & " " & description, "ReceiptedDate")
		End Sub
		Public Property ReceiptedDate(Optional arithOperator As String = "=") As Date
			Get
				Return MyBase.GetFilterValue(Of Date)("vw_InstoreProductSummaryPivot", "ReceiptedDate", Nothing)
			End Get
			Set
				Call MyBase.SetFilter("vw_InstoreProductSummaryPivot", "ReceiptedDate", DbType.DateTime, Value, arithOperator, "Receipted Date " & arithOperator & " " & Convert.ToString(Value), "ReceiptedDate")
			End Set
		End Property
		Public Function HasDynamicReceiptedDate() As Boolean
			Return Me.HasDynamicParameter("vw_InstoreProductSummaryPivot", "ReceiptedDate")
		End Function
		Public Property ReceiptedDateDynamicParameterTypeID() As String
			Get
				Dim _filter As Torvovia.Core.DynamicFilterParameter = MyBase.GetDynamicFilterParameter("vw_InstoreProductSummaryPivot", "ReceiptedDate")
				If _filter Is Nothing Then
					Return String.Empty
				Else
					Return _filter.DynamicParameterTypeID
				End If
			End Get
			Set
				Call MyBase.SetDynamicFilter("vw_InstoreProductSummaryPivot", "ReceiptedDate", DbType.DateTime, Value, "ReceiptedDate")
			End Set
		End Property
		''' <summary>
		''' Sets the lower bound with "&gt;=" and the upper bound with "&lt;=". The descriptions are
		''' culture-formatted short dates.
		''' </summary>
		Public Sub SetReceiptedDateDateRange(fromDate As Date, toDate As Date)
			Call MyBase.SetDateRange("vw_InstoreProductSummaryPivot", "ReceiptedDate", fromDate, toDate, "Receipted Date >= " & fromDate.ToShortDateString, "Receipted Date <= " & toDate.ToShortDateString)
		End Sub
		''' <summary>
		''' FromReceiptedDate and ToReceiptedDate each read one named bound, and fall back to
		''' EmptyDateValue when that bound was never set.
		''' </summary>
		Public Property FromReceiptedDate() As Date
			Get
				Return MyBase.GetFilterValue(Of Date)("vw_InstoreProductSummaryPivot", "ReceiptedDate", MyBase.GetFromParameterName("ReceiptedDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
			End Get
			Set
				Call MyBase.SetFilter("vw_InstoreProductSummaryPivot", "ReceiptedDate", DbType.DateTime, Value, ">=", "Receipted Date >= " & Value.ToShortDateString, MyBase.GetFromParameterName("ReceiptedDate"))
			End Set
		End Property
		Public Property ToReceiptedDate() As Date
			Get
				Return MyBase.GetFilterValue(Of Date)("vw_InstoreProductSummaryPivot", "ReceiptedDate", MyBase.GetToParameterName("ReceiptedDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
			End Get
			Set
				Call MyBase.SetFilter("vw_InstoreProductSummaryPivot", "ReceiptedDate", DbType.DateTime, Value, "<=", "Receipted Date <= " & Value.ToShortDateString, MyBase.GetToParameterName("ReceiptedDate"))
			End Set
		End Property
	#End Region
#Region "Filter Attribute: InwardsReceiptNumber"
		''' <summary>
		''' AnsiString is passed as the DbType. The description joins the label, the operator and
		''' the caller's text.
		''' </summary>
		Public Sub SetInwardsReceiptNumber(value As String, description As String, Optional arithOperator As String = "=")
			Call MyBase.SetFilter("vw_InstoreProductSummaryPivot", "InwardsReceiptNumber", DbType.AnsiString, value, arithOperator, "Inwards Receipt Number" & arithOperator & " " & description, "InwardsReceiptNumber")
		End Sub
		Public Property InwardsReceiptNumber(Optional arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)("vw_InstoreProductSummaryPivot", "InwardsReceiptNumber", String.Empty)
			End Get
			Set
				Call MyBase.SetFilter("vw_InstoreProductSummaryPivot", "InwardsReceiptNumber", DbType.AnsiString, Value, arithOperator, "Inwards Receipt Number " & arithOperator & " " & Convert.ToString(Value), "InwardsReceiptNumber")
			End Set
		End Property
	#End Region
#Region "Filter Attribute: ReceiptedQuantity"
		''' <summary>
		''' ReceiptedQuantity is only written, through this method, as a Decimal filter. Example:
		''' (10D, "10", "&gt;") gives the description "Receipted Quantity&gt; 10".
		''' </summary>
		Public Sub SetReceiptedQuantity(value As Decimal, description As String, Optional arithOperator As String = "=")
			Call MyBase.SetFilter("vw_InstoreProductSummaryPivot", "ReceiptedQuantity", DbType.Decimal, value, arithOperator, "Receipted Quantity" & arithOperator & " " & description, "ReceiptedQuantity")
		End Sub
	#End Region


'AUTO-S-9216ACF2-1FF3-4EAF-9D72-2E32B9D3F0DD-TopOfPartialClassCollection
'AUTO-S-abd7fcfc-afdf-43cb-bb73-004b1f1a09da-TopOfPartialClass
'AUTO-E-abd7fcfc-afdf-43cb-bb73-004b1f1a09da-TopOfPartialClass
'AUTO-E-9216ACF2-1FF3-4EAF-9D72-2E32B9D3F0DD-TopOfPartialClassCollection
	End Class


End Class
