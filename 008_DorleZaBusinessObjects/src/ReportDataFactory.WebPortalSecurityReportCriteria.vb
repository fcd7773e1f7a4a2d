' Stores report filter criteria for two report views, a combined packout view and the web portal
' security view, through the SetFilter, GetFilterValue and GetFilterParameter members inherited
' from FilterArguments. Each column has up to four forms: a Set method that takes a caller-written
' description, a property whose setter builds its own description from the value, a list property,
' and a SetXxxIds method for multi-value choices with display codes. Every form for one column
' passes the same view name and column key, so they all read or write one filter entry. The
' _DataSource properties supply lookup tables for choosing values and need mSysArgs to be set.
Option Strict On
Imports Torvovia.Core
Imports System.Data.SqlClient
Imports DorleZa.Data
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Interfaces
Imports DorleZa.Core.Common

Partial Public Class ReportDataFactory
	Implements IReportDataFactory

#Region "IReportDataFactory Methods"

	Partial Public Class CombinedPackoutReportCriteriaArguments
		Inherits FilterArguments

#Region "Criteria Fields"

		''' <summary>
		''' The description is the label, the operator and then the caller's text, with no space
		''' before the operator. For example, SetQuantity(10, "ten", "&gt;=") records "Quantity&gt;=
		''' ten". The column name is passed again as the last argument.
		''' </summary>
		Public Sub SetQuantity(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
			SetFilter(ViewTableName, FieldNames.Quantity, DbType.Int32, value, arithOperator, "Quantity" + arithOperator + " " + description, FieldNames.Quantity)
		End Sub

		''' <summary>
		''' Callers set this as x.Quantity("&gt;") = 5. The operator argument is only used by the
		''' setter; the getter reads the stored value whatever operator is given.
		''' </summary>
		Public Overloads Property Quantity(Optional ByVal arithOperator As String = "=") As Int32
			Get
				' Under VB rules, Nothing given as an Int32 default means 0. A result of 0
				' therefore cannot show on its own whether the filter is unset or set to 0.
				Return GetFilterValue(Of Int32)(ViewTableName, FieldNames.Quantity, Nothing)
			End Get
			Set(ByVal Value As Int32)
				' Unlike SetQuantity, this builds the description from the value itself. With ">"
				' and 5 it gives "Quantity> 5".
				SetFilter(ViewTableName, FieldNames.Quantity, DbType.Int32, Value, arithOperator, "Quantity" + arithOperator + " " + Convert.ToString(Value), FieldNames.Quantity)
			End Set
		End Property

		Public Sub SetMarketerId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
			' Same pattern as SetQuantity, with the label "Marketer" in front of the caller's
			' description.
			SetFilter(ViewTableName, FieldNames.MarketerId, DbType.Int32, value, arithOperator, "Marketer" + arithOperator + " " + description, FieldNames.MarketerId)
		End Sub

		Public Overloads Property MarketerId(Optional ByVal arithOperator As String = "=") As Int32
			Get
				' The value read here is the single value stored under MarketerId. MarketerIds
				' reads the same entry and returns it as a list.
				Return GetFilterValue(Of Int32)(ViewTableName, FieldNames.MarketerId, Nothing)
			End Get
			Set(ByVal Value As Int32)
				SetFilter(ViewTableName, FieldNames.MarketerId, DbType.Int32, Value, arithOperator, "Marketer" + arithOperator + " " + Convert.ToString(Value), FieldNames.MarketerId)
			End Set
		End Property

		''' <summary>
		''' Returns Nothing instead of querying when mSysArgs has not been set. Each read builds a
		''' new Marketer and fetches the combo list again, and nothing here caches it.
		''' </summary>
		Public ReadOnly Property Marketer_DataSource() As DataTable
			Get
				If mSysArgs Is Nothing Then Return Nothing
				Return (New Marketer(mSysArgs)).FetchListForComboControl()
			End Get
		End Property

		''' <summary>
		''' Gives the MarketerId filter as a list, whether it was stored as a list by SetMarketerIds
		''' or as a single value by MarketerId or SetMarketerId.
		''' </summary>
		Public Property MarketerIds() As List(Of Object)
			Get
				Dim filterParameter As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.MarketerId)
				' When no filter exists for the column, the result is an empty list rather than
				' Nothing, so callers can enumerate it at once.
				If filterParameter Is Nothing Then
					Return New List(Of Object)
				Else
					' The items are copied into a new list. Adding to or removing from the
					' returned list does not change the stored filter value.
					Dim result As New List(Of Object)
					If TypeOf filterParameter.FieldValue Is IList Then
						For Each item As Object In CType(filterParameter.FieldValue, IList)
							result.Add(item)
						Next
					Else
						' A single stored value is wrapped in a one-item list, so MarketerId = 7
						' reads back as {7}. A stored Nothing fails the IList test and comes back
						' as a one-item list holding Nothing.
						result.Add(filterParameter.FieldValue)
					End If
					Return result
				End If
			End Get
			Set(ByVal values As List(Of Object))
				' This overload passes no description or display name, so a description shown to
				' users needs SetMarketerIds instead.
				SetFilter(ViewTableName, FieldNames.MarketerId, DbType.Int32, values, "=")
			End Set
		End Property

		''' <summary>
		''' values carries the ids to filter on, and codes carries the text shown in the criteria
		''' description. With codes {"AB", "CD"} the description becomes "Marketer = (AB, CD)".
		''' </summary>
		Public Sub SetMarketerIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
			Dim criteria As String
			If codes IsNot Nothing Then
				criteria = String.Join(", ", codes)
				' An empty codes list joins to an empty string, so the description stays empty
				' instead of becoming "Marketer = ()". A codes value of Nothing gives the same
				' empty result through the Else branch.
				If Len(criteria) > 0 Then
					criteria = "Marketer = (" + criteria + ")"
				End If
			Else
				criteria = String.Empty
			End If
			' Nothing here checks that values and codes have the same length or order; the
			' description is built only from codes.
			SetFilter(ViewTableName, FieldNames.MarketerId, DbType.Int32, values, "=", criteria, FieldNames.MarketerId)
		End Sub

		Public Sub SetHandlingUnitId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
			' Same pattern as SetQuantity, here for HandlingUnitId with the label "Handling Unit".
			SetFilter(ViewTableName, FieldNames.HandlingUnitId, DbType.Int32, value, arithOperator, "Handling Unit" + arithOperator + " " + description, FieldNames.HandlingUnitId)
		End Sub

		Public Overloads Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Int32
			Get
				Return GetFilterValue(Of Int32)(ViewTableName, FieldNames.HandlingUnitId, Nothing)
			End Get
			Set(ByVal Value As Int32)
				SetFilter(ViewTableName, FieldNames.HandlingUnitId, DbType.Int32, Value, arithOperator, "Handling Unit" + arithOperator + " " + Convert.ToString(Value), FieldNames.HandlingUnitId)
			End Set
		End Property

		''' <summary>
		''' Returns Nothing when mSysArgs is not set. Otherwise each read builds a new HandlingUnit
		''' and fetches its combo list.
		''' </summary>
		Public ReadOnly Property HandlingUnit_DataSource() As DataTable
			Get
				If mSysArgs Is Nothing Then Return Nothing
				Return (New HandlingUnit(mSysArgs)).FetchListForComboControl()
			End Get
		End Property

		''' <summary>
		''' Works like MarketerIds: no filter gives an empty list, a list value gives a copy, and a
		''' single value gives a one-item list.
		''' </summary>
		Public Property HandlingUnitIds() As List(Of Object)
			Get
				Dim filterParameter As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.HandlingUnitId)
				If filterParameter Is Nothing Then
					Return New List(Of Object)
				Else
					Dim result As New List(Of Object)
					If TypeOf filterParameter.FieldValue Is IList Then
						For Each item As Object In CType(filterParameter.FieldValue, IList)
							result.Add(item)
						Next
					Else
						result.Add(filterParameter.FieldValue)
					End If
					Return result
				End If
			End Get
			Set(ByVal values As List(Of Object))
				SetFilter(ViewTableName, FieldNames.HandlingUnitId, DbType.Int32, values, "=")
			End Set
		End Property

		''' <summary>
		''' Builds "Handling Unit = (codes)" from the display codes; empty or missing codes leave
		''' the description empty.
		''' </summary>
		Public Sub SetHandlingUnitIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
			Dim criteria As String
			If codes IsNot Nothing Then
				criteria = String.Join(", ", codes)
				If Len(criteria) > 0 Then
					criteria = "Handling Unit = (" + criteria + ")"
				End If
			Else
				criteria = String.Empty
			End If
			SetFilter(ViewTableName, FieldNames.HandlingUnitId, DbType.Int32, values, "=", criteria, FieldNames.HandlingUnitId)
		End Sub

		Public Sub SetSeasonId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
			' Same pattern as SetQuantity, here for SeasonId with the label "Season".
			SetFilter(ViewTableName, FieldNames.SeasonId, DbType.Int32, value, arithOperator, "Season" + arithOperator + " " + description, FieldNames.SeasonId)
		End Sub

		Public Overloads Property SeasonId(Optional ByVal arithOperator As String = "=") As Int32
			Get
				Return GetFilterValue(Of Int32)(ViewTableName, FieldNames.SeasonId, Nothing)
			End Get
			Set(ByVal Value As Int32)
				SetFilter(ViewTableName, FieldNames.SeasonId, DbType.Int32, Value, arithOperator, "Season" + arithOperator + " " + Convert.ToString(Value), FieldNames.SeasonId)
			End Set
		End Property

		''' <summary>
		''' Returns Nothing without mSysArgs. Otherwise each read builds a new Season and fetches
		''' its list.
		''' </summary>
		Public ReadOnly Property Season_DataSource() As DataTable
			Get
				If mSysArgs Is Nothing Then Return Nothing
				Return (New Season(mSysArgs)).FetchListForComboControl()
			End Get
		End Property

		''' <summary>
		''' Returns the SeasonId filter as a list, following the same rules as MarketerIds.
		''' </summary>
		Public Property SeasonIds() As List(Of Object)
			Get
				Dim filterParameter As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.SeasonId)
				If filterParameter Is Nothing Then
					Return New List(Of Object)
				Else
					Dim result As New List(Of Object)
					If TypeOf filterParameter.FieldValue Is IList Then
						For Each item As Object In CType(filterParameter.FieldValue, IList)
							result.Add(item)
						Next
					Else
						result.Add(filterParameter.FieldValue)
					End If
					Return result
				End If
			End Get
			Set(ByVal values As List(Of Object))
				SetFilter(ViewTableName, FieldNames.SeasonId, DbType.Int32, values, "=")
			End Set
		End Property

		''' <summary>
		''' Builds "Season = (codes)" from the display codes. For example, codes {"S1"} gives
		''' "Season = (S1)".
		''' </summary>
		Public Sub SetSeasonIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
			Dim criteria As String
			If codes IsNot Nothing Then
				criteria = String.Join(", ", codes)
				If Len(criteria) > 0 Then
					criteria = "Season = (" + criteria + ")"
				End If
			Else
				criteria = String.Empty
			End If
			SetFilter(ViewTableName, FieldNames.SeasonId, DbType.Int32, values, "=", criteria, FieldNames.SeasonId)
		End Sub

		''' <summary>
		''' GradeId is set only through lists in this class. This builds "Grade = (codes)", or an
		''' empty description when codes is empty or Nothing.
		''' </summary>
		Public Sub SetGradeIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
			Dim criteria As String
			If codes IsNot Nothing Then
				criteria = String.Join(", ", codes)
				If Len(criteria) > 0 Then
					criteria = "Grade = (" + criteria + ")"
				End If
			Else
				criteria = String.Empty
			End If
			SetFilter(ViewTableName, FieldNames.GradeId, DbType.Int32, values, "=", criteria, FieldNames.GradeId)
		End Sub

		''' <summary>
		''' Reads the GradeId entry back as a list, using the same empty, copied-list and
		''' single-value rules as MarketerIds.
		''' </summary>
		Public Property GradeIds() As List(Of Object)
			Get
				Dim filterParameter As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.GradeId)
				If filterParameter Is Nothing Then
					Return New List(Of Object)
				Else
					Dim result As New List(Of Object)
					If TypeOf filterParameter.FieldValue Is IList Then
						For Each item As Object In CType(filterParameter.FieldValue, IList)
							result.Add(item)
						Next
					Else
						result.Add(filterParameter.FieldValue)
					End If
					Return result
				End If
			End Get
			Set(ByVal values As List(Of Object))
				SetFilter(ViewTableName, FieldNames.GradeId, DbType.Int32, values, "=")
			End Set
		End Property

#End Region

		''' <summary>
		''' provides constant values for each of the underlying view's
		''' field names, for referring to criteria fields via intellisense in code
		''' </summary>
		Public Class FieldNames
			''' <summary>
			''' The string value of each constant, not the constant's name, is the column key passed
			''' to SetFilter and GetFilterParameter. Changing a value changes which view column is
			''' filtered.
			''' </summary>
			Public Const PlantingId As String = "PlantingId"
			Public Const StartDateTime As String = "StartDateTime"
			''' <summary>
			''' The name is PackrunId but the value is "PackrunID"; code that builds keys by hand
			''' must use the value's casing.
			''' </summary>
			Public Const PackrunId As String = "PackrunID"
			Public Const SupplierId As String = "SupplierId"
			Public Const ProduceId As String = "ProduceId"
			Public Const VarietyId As String = "VarietyId"
			Public Const PackrunTypeId As String = "PackrunTypeID"
			Public Const PackrunChargeTypeId As String = "PackrunChargeTypeId"
			Public Const SupplierModuleId As String = "SupplierModuleId"
			Public Const GradeId As String = "GradeId"
			Public Const SeasonId As String = "SeasonId"
			Public Const Quantity As String = "Quantity"
			Public Const HandlingUnitId As String = "HandlingUnitId"
			Public Const MarketerId As String = "MarketerId"
		End Class

	End Class

	Partial Public Class WebPortalSecurityReportCriteriaArguments
		Inherits FilterArguments

		''' <summary>
		''' Every filter in this class is stored under this view name. A filter written with one
		''' view name is read back only with the same name.
		''' </summary>
		Public Const ViewTableName As String = "vw_WebPortalSecurityReport"

		''' <summary>
		''' Creates empty criteria through the base constructor.
		''' </summary>
		Public Sub New()
			MyBase.New
		End Sub

		''' <summary>
		''' The base constructor runs first, then LoadFromBaseArgs takes its content from the given
		''' arguments.
		''' </summary>
		Public Sub New(ByVal args As FilterArguments)
			MyBase.New
			LoadFromBaseArgs(args)
		End Sub

		Public Sub SetWebPortalUserId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
			' Filters WebPortalUserId by one id. For example, SetWebPortalUserId(4, "jsmith")
			' records "Web Portal User= jsmith".
			SetFilter(ViewTableName, "WebPortalUserId", DbType.Int32, value, arithOperator, "Web Portal User" + arithOperator + " " + description, "WebPortalUserId")
		End Sub

		''' <summary>
		''' The attributes repeat the view name and the "WebPortalUserId" key that the getter and
		''' setter use. Renaming the column means changing the attribute and every SetFilter and
		''' GetFilterValue call together.
		''' </summary>
		<RadPropertyKey(ViewTableName, "WebPortalUserId")>
		<RadListFilter(True, 0), UIHint("MultiSelectWebPortalUsers"), DisplayName("Web Portal User")>
		Public Property WebPortalUserId(Optional ByVal arithOperator As String = "=") As Int32
			Get
				'NB: the cast to Int32 in the GetFilterValue call defaults the value to zero when the filter is not defined or contains a Nothing value
				Return GetFilterValue(Of Int32)(ViewTableName, "WebPortalUserId", Nothing) ' Nothing means use the default value for the type i.e. zero
			End Get
			Set(ByVal Value As Int32)
				' This description puts a space before the operator. With "=" and 4 it gives "Web
				' Portal User = 4".
				SetFilter(ViewTableName, "WebPortalUserId", DbType.Int32, Value, arithOperator, "Web Portal User " + arithOperator + " " + Convert.ToString(Value), "WebPortalUserId")
			End Set
		End Property

		''' <summary>
		''' Returns Nothing when mSysArgs is missing. Otherwise each read builds a new WebPortalUser
		''' and fetches its combo list.
		''' </summary>
		Public ReadOnly Property WebPortalUser_DataSource() As DataTable
			Get
				If mSysArgs Is Nothing Then Return Nothing
				Return (New WebPortalUser(mSysArgs)).FetchListForComboControl()
			End Get
		End Property

		''' <summary>
		''' Reads the WebPortalUserId entry as a list: empty when unset, a copy when a list is
		''' stored, and one item when a single id is stored.
		''' </summary>
		Public Property WebPortalUserIds() As List(Of Object)
			Get
				Dim filterParameter As FilterParameter = GetFilterParameter(ViewTableName, "WebPortalUserId")
				If filterParameter Is Nothing Then
					Return New List(Of Object)
				Else
					Dim result As New List(Of Object)
					If TypeOf filterParameter.FieldValue Is IList Then
						For Each item As Object In CType(filterParameter.FieldValue, IList)
							result.Add(item)
						Next
					Else
						result.Add(filterParameter.FieldValue)
					End If
					Return result
				End If
			End Get
			Set(ByVal values As List(Of Object))
				' Stores the list with no description; SetWebPortalUserIds is the form that
				' records display text.
				SetFilter(ViewTableName, "WebPortalUserId", DbType.Int32, values, "=")
			End Set
		End Property

		''' <summary>
		''' Codes {"amy", "bo"} give "Web Portal User = (amy, bo)". Empty or missing codes leave the
		''' description empty while the ids are still stored.
		''' </summary>
		Public Sub SetWebPortalUserIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
			Dim criteria As String
			If codes IsNot Nothing Then
				criteria = String.Join(", ", codes)
				If Len(criteria) > 0 Then
					criteria = "Web Portal User = (" + criteria + ")"
				End If
			Else
				criteria = String.Empty
			End If
			SetFilter(ViewTableName, "WebPortalUserId", DbType.Int32, values, "=", criteria, "WebPortalUserId")
		End Sub

		Public Sub SetUsername(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			' Text filter on the Username column. The value is stored as DbType.String with the
			' caller's operator.
			SetFilter(ViewTableName, "Username", DbType.String, value, arithOperator, "Username" + arithOperator + " " + description, "Username")
		End Sub
		Public Property Username(Optional ByVal arithOperator As String = "=") As String
			Get
				' Nothing is passed as the default, so an unset filter yields whatever
				' GetFilterValue gives for a missing entry, with no empty-string substitution
				' here.
				Return GetFilterValue(Of String)(ViewTableName, "Username", Nothing)
			End Get
			Set(ByVal Value As String)
				SetFilter(ViewTableName, "Username", DbType.String, Value, arithOperator, "Username " + arithOperator + " " + Convert.ToString(Value), "Username")
			End Set
		End Property

		Public Sub SetFirstName(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			' The column key keeps its square brackets because the view column name contains a
			' space. The getter must pass the identical bracketed string. The last argument,
			' "FirstName", is the unbracketed name.
			SetFilter(ViewTableName, "[First Name]", DbType.String, value, arithOperator, "[ First  Name]" + arithOperator + " " + description, "FirstName")
		End Sub
		Public Property FirstName(Optional ByVal arithOperator As String = "=") As String
			Get
				' Reads with the same bracketed key "[First Name]" that the setters write. A key
				' without brackets would address a different entry.
				Return GetFilterValue(Of String)(ViewTableName, "[First Name]", Nothing)
			End Get
			Set(ByVal Value As String)
				SetFilter(ViewTableName, "[First Name]", DbType.String, Value, arithOperator, "[ First  Name] " + arithOperator + " " + Convert.ToString(Value), "FirstName")
			End Set
		End Property

		Public Sub SetLastName(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			' Same bracketed-key pattern as SetFirstName, applied to the "[Last Name]" column.
			SetFilter(ViewTableName, "[Last Name]", DbType.String, value, arithOperator, "[ Last  Name]" + arithOperator + " " + description, "LastName")
		End Sub
		Public Property LastName(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(ViewTableName, "[Last Name]", Nothing)
			End Get
			Set(ByVal Value As String)
				SetFilter(ViewTableName, "[Last Name]", DbType.String, Value, arithOperator, "[ Last  Name] " + arithOperator + " " + Convert.ToString(Value), "LastName")
			End Set
		End Property

		Public Sub SetEmailAddress(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			' Same bracketed-key pattern, applied to the "[Email Address]" column.
			SetFilter(ViewTableName, "[Email Address]", DbType.String, value, arithOperator, "[ Email  Address]" + arithOperator + " " + description, "EmailAddress")
		End Sub
		Public Property EmailAddress(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(ViewTableName, "[Email Address]", Nothing)
			End Get
			Set(ByVal Value As String)
				SetFilter(ViewTableName, "[Email Address]", DbType.String, Value, arithOperator, "[ Email  Address] " + arithOperator + " " + Convert.ToString(Value), "EmailAddress")
			End Set
		End Property

		Public Sub SetAccountStatus(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			' Account status is filtered as text, so the caller supplies the exact stored string
			' and operator.
			SetFilter(ViewTableName, "[Account Status]", DbType.String, value, arithOperator, "[ Account  Status]" + arithOperator + " " + description, "AccountStatus")
		End Sub
		Public Property AccountStatus(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(ViewTableName, "[Account Status]", Nothing)
			End Get
			Set(ByVal Value As String)
				SetFilter(ViewTableName, "[Account Status]", DbType.String, Value, arithOperator, "[ Account  Status] " + arithOperator + " " + Convert.ToString(Value), "AccountStatus")
			End Set
		End Property

		Public Sub SetSecurityGroupCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			' The security group columns that follow all use bracketed keys with spaces. The same
			' exact key must appear in the Set method, the getter and the setter.
			SetFilter(ViewTableName, "[Security Group Code]", DbType.String, value, arithOperator, "[ Security  Group  Code]" + arithOperator + " " + description, "SecurityGroupCode")
		End Sub
		Public Property SecurityGroupCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(ViewTableName, "[Security Group Code]", Nothing)
			End Get
			Set(ByVal Value As String)
				SetFilter(ViewTableName, "[Security Group Code]", DbType.String, Value, arithOperator, "[ Security  Group  Code] " + arithOperator + " " + Convert.ToString(Value), "SecurityGroupCode")
			End Set
		End Property

		Public Sub SetSecurityGroupDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			SetFilter(ViewTableName, "[Security Group Description]", DbType.String, value, arithOperator, "[ Security  Group  Description]" + arithOperator + " " + description, "SecurityGroupDescription")
		End Sub
		Public Property SecurityGroupDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(ViewTableName, "[Security Group Description]", Nothing)
			End Get
			Set(ByVal Value As String)
				SetFilter(ViewTableName, "[Security Group Description]", DbType.String, Value, arithOperator, "[ Security  Group  Description] " + arithOperator + " " + Convert.ToString(Value), "SecurityGroupDescription")
			End Set
		End Property

		Public Sub SetSecurityGroupFunctionality(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			' Same text-filter pattern as SecurityGroupCode, here for the functionality column.
			SetFilter(ViewTableName, "[Security Group Functionality]", DbType.String, value, arithOperator, "[ Security  Group  Functionality]" + arithOperator + " " + description, "SecurityGroupFunctionality")
		End Sub
		Public Property SecurityGroupFunctionality(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(ViewTableName, "[Security Group Functionality]", Nothing)
			End Get
			Set(ByVal Value As String)
				SetFilter(ViewTableName, "[Security Group Functionality]", DbType.String, Value, arithOperator, "[ Security  Group  Functionality] " + arithOperator + " " + Convert.ToString(Value), "SecurityGroupFunctionality")
			End Set
		End Property

		Public Sub SetSecurityGroupFunctionalityAccess(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			' Same text-filter pattern, here for the functionality access column.
			SetFilter(ViewTableName, "[Security Group Functionality Access]", DbType.String, value, arithOperator, "[ Security  Group  Functionality  Access]" + arithOperator + " " + description, "SecurityGroupFunctionalityAccess")
		End Sub
		Public Property SecurityGroupFunctionalityAccess(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(ViewTableName, "[Security Group Functionality Access]", Nothing)
			End Get
			Set(ByVal Value As String)
				SetFilter(ViewTableName, "[Security Group Functionality Access]", DbType.String, Value, arithOperator, "[ Security  Group  Functionality  Access] " + arithOperator + " " + Convert.ToString(Value), "SecurityGroupFunctionalityAccess")
			End Set
		End Property

		Public Sub SetSupplier(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			' Supplier, Facility, Customer and Marketer are plain text columns in this view, keyed
			' without brackets, and filtered by text rather than by id.
			SetFilter(ViewTableName, "Supplier", DbType.String, value, arithOperator, "Supplier" + arithOperator + " " + description, "Supplier")
		End Sub
		Public Property Supplier(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(ViewTableName, "Supplier", Nothing)
			End Get
			Set(ByVal Value As String)
				SetFilter(ViewTableName, "Supplier", DbType.String, Value, arithOperator, "Supplier " + arithOperator + " " + Convert.ToString(Value), "Supplier")
			End Set
		End Property

		Public Sub SetFacility(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			SetFilter(ViewTableName, "Facility", DbType.String, value, arithOperator, "Facility" + arithOperator + " " + description, "Facility")
		End Sub
		Public Property Facility(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(ViewTableName, "Facility", Nothing)
			End Get
			Set(ByVal Value As String)
				SetFilter(ViewTableName, "Facility", DbType.String, Value, arithOperator, "Facility " + arithOperator + " " + Convert.ToString(Value), "Facility")
			End Set
		End Property

		Public Sub SetCustomer(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			SetFilter(ViewTableName, "Customer", DbType.String, value, arithOperator, "Customer" + arithOperator + " " + description, "Customer")
		End Sub
		Public Property Customer(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(ViewTableName, "Customer", Nothing)
			End Get
			Set(ByVal Value As String)
				SetFilter(ViewTableName, "Customer", DbType.String, Value, arithOperator, "Customer " + arithOperator + " " + Convert.ToString(Value), "Customer")
			End Set
		End Property

		Public Sub SetMarketer(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			' This filters the Marketer text column of the security view. It is separate from the
			' integer MarketerId filter of the packout criteria.
			SetFilter(ViewTableName, "Marketer", DbType.String, value, arithOperator, "Marketer" + arithOperator + " " + description, "Marketer")
		End Sub
		Public Property Marketer(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(ViewTableName, "Marketer", Nothing)
			End Get
			Set(ByVal Value As String)
				SetFilter(ViewTableName, "Marketer", DbType.String, Value, arithOperator, "Marketer " + arithOperator + " " + Convert.ToString(Value), "Marketer")
			End Set
		End Property

#Region "Attribute Type Filters"

		Public Sub SetAttributeTypeId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
			' Filters AttributeTypeId by one integer id. For example, SetAttributeTypeId(2,
			' "Colour", "<>") records "Attribute Type<> Colour".
			SetFilter(ViewTableName, "AttributeTypeId", DbType.Int32, value, arithOperator, "Attribute Type" + arithOperator + " " + description, "AttributeTypeId")
		End Sub
		Public Overloads Property AttributeTypeId(Optional ByVal arithOperator As String = "=") As Int32
			Get
				'NB: the cast to Int32 in the GetFilterValue call defaults the value to zero when the filter is not defined or contains a Nothing value
				Return GetFilterValue(Of Int32)(ViewTableName, "AttributeTypeId", Nothing) ' Nothing means use the default value for the type i.e. zero
			End Get
			Set(ByVal Value As Int32)
				' Builds the description from the number itself, for example "Attribute Type = 2".
				SetFilter(ViewTableName, "AttributeTypeId", DbType.Int32, Value, arithOperator, "Attribute Type " + arithOperator + " " + Convert.ToString(Value), "AttributeTypeId")
			End Set
		End Property

        ''' <summary>
        ''' Returns the AttributeTypeId filter as a list: empty when unset, copied when a list is
        ''' stored, and one item for a single value.
        ''' </summary>
        Public Property AttributeTypeIds() As List(Of Object)
            Get
                Dim filterParameter As FilterParameter = GetFilterParameter(ViewTableName, "AttributeTypeId")
                If filterParameter Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim result As New List(Of Object)
                    If TypeOf filterParameter.FieldValue Is IList Then
                        For Each item As Object In CType(filterParameter.FieldValue, IList)
                            result.Add(item)
                        Next
                    Else
                        result.Add(filterParameter.FieldValue)
                    End If
                    Return result
                End If
            End Get
            Set(ByVal values As List(Of Object))
                SetFilter(ViewTableName, "AttributeTypeId", DbType.Int32, values, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes {"Colour", "Size"} give "Attribute Type = (Colour, Size)". Empty or missing codes
        ''' leave the description empty.
        ''' </summary>
        Public Sub SetAttributeTypeIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim criteria As String
            If codes IsNot Nothing Then
                criteria = String.Join(", ", codes)
                If Len(criteria) > 0 Then
                    criteria = "Attribute Type = (" + criteria + ")"
                End If
            Else
                criteria = String.Empty
            End If
            SetFilter(ViewTableName, "AttributeTypeId", DbType.Int32, values, "=", criteria, "AttributeTypeId")
        End Sub

#End Region

#Region "AspNet Users Filters"

		Public Sub SetAspUserId(ByVal value As Guid, ByVal description As String, Optional ByVal arithOperator As String = "=")
			' The value is stored as DbType.Guid under the "ASPUserId" key. The description uses
			' only the caller's text and never the Guid itself.
			SetFilter(ViewTableName, "ASPUserId", DbType.Guid, value, arithOperator, "ASPUser" + arithOperator + " " + description, "ASPUserId")
		End Sub

#End Region

	End Class

#End Region

End Class
