' Defines filter-criteria argument classes for three report views, each inheriting FilterArguments
' and nested in the partial ReportDataFactory. Each criterion pairs a property with an optional
' Set method. The getter reads the stored value by view name and field name. The setter records a
' filter through SetFilter with a DbType, comparison operator, readable description and parameter
' name. Multi-value fields add an Ids list property and a SetIds method, date fields add dynamic
' and from/to range members, and DataSource properties supply pick-lists once mSysArgs is set. A
' value round-trips only when getter and setter use the identical field string.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports DorleZa.DapperObjects
Imports DorleZa.Models

Partial Public Class ReportDataFactory
  Implements Torvovia.Core.IReportDataFactory

#Region "Report Criteria Objects"

  Partial Public Class EmptyContainerReportCriteriaArguments
    Inherits FilterArguments

    ''' <summary>
    ''' The optional arithOperator is used only by the setter; the getter ignores it and returns the
    ''' stored value, or 0 when no filter exists, so a filter on 0 reads the same as no filter.
    ''' Assigning ReturnedEmpty("&gt;") = 3 records the comparison "&gt; 3" and builds the
    ''' description from the operator and Convert.ToString of the value.
    ''' </summary>
    Public Property ReturnedEmpty(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(ViewTableName, "[Returned Empty]", 0)
      End Get
      Set(ByVal value As Integer)
        ' The bracketed field string must match the getter's exactly, because both address the
        ' same stored filter through ViewTableName plus field name.
        SetFilter(ViewTableName, "[Returned Empty]", DbType.Int32, value, arithOperator, "[ Returned  Empty] " & arithOperator & " " & Convert.ToString(value), "ReturnedEmpty")
      End Set
    End Property

    ''' <summary>
    ''' Use this instead of the property when the description should show a caller-supplied label
    ''' rather than the raw number. SetProductIn(12, "Pallet", "&gt;=") stores 12 with "&gt;=" and a
    ''' description ending in "&gt;= Pallet". The last argument, ProductIn, is the same parameter
    ''' name the property setter passes.
    ''' </summary>
    Public Sub SetProductIn(ByVal value As Integer,
                            ByVal description As String,
                            Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "[Product In]", DbType.Int32, value, arithOperator, "[ Product  In]" + arithOperator + " " + description, "ProductIn")
    End Sub
    ''' <summary>
    ''' Returns 0 when no Product In filter is stored; the operator argument plays no part in the
    ''' read.
    ''' </summary>
    Public Property ProductIn(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(ViewTableName, "[Product In]", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(ViewTableName, "[Product In]", DbType.Int32, value, arithOperator, "[ Product  In] " & arithOperator & " " & Convert.ToString(value), "ProductIn")
      End Set
    End Property

    ''' <summary>
    ''' Adjustments has no space in its name, so unlike the bracketed fields above it is passed
    ''' bare.
    ''' </summary>
    Public Sub SetAdjustments(ByVal value As Integer,
                              ByVal description As String,
                              Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "Adjustments", DbType.Int32, value, arithOperator, "Adjustments" + arithOperator + " " + description, "Adjustments")
    End Sub
    Public Property Adjustments(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(ViewTableName, "Adjustments", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(ViewTableName, "Adjustments", DbType.Int32, value, arithOperator, "Adjustments " & arithOperator & " " & Convert.ToString(value), "Adjustments")
      End Set
    End Property

    ''' <summary>
    ''' Receipt numbers are strings and are sent as DbType.AnsiString, whereas the
    ''' declaration-of-conformity strings below use DbType.String.
    ''' </summary>
    Public Sub SetReceiptNumber(ByVal value As String,
                                ByVal description As String,
                                Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "[Receipt Number]", DbType.AnsiString, value, arithOperator, "[ Receipt  Number]" + arithOperator + " " + description, "ReceiptNumber")
    End Sub
    ''' <summary>
    ''' The getter defaults to String.Empty, so an unset filter and a filter on an empty string both
    ''' read as empty.
    ''' </summary>
    Public Property ReceiptNumber(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(ViewTableName, "[Receipt Number]", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "[Receipt Number]", DbType.AnsiString, value, arithOperator, "[ Receipt  Number] " & arithOperator & " " & Convert.ToString(value), "ReceiptNumber")
      End Set
    End Property

    ''' <summary>
    ''' Single-value form of the transaction type filter; EmptyContainerTransactionTypeIds below
    ''' stores a list under the same field and parameter name, so whichever is set last is what the
    ''' getters see.
    ''' </summary>
    Public Sub SetEmptyContainerTransactionTypeId(ByVal value As Integer,
                                                  ByVal description As String,
                                                  Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "EmptyContainerTransactionTypeId", DbType.Int32, value, arithOperator, "Empty Container Transaction Type" + arithOperator + " " + description, "EmptyContainerTransactionTypeId")
    End Sub
    Public Property EmptyContainerTransactionTypeId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(ViewTableName, "EmptyContainerTransactionTypeId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(ViewTableName, "EmptyContainerTransactionTypeId", DbType.Int32, value, arithOperator, "Empty Container Transaction Type " & arithOperator & " " & Convert.ToString(value), "EmptyContainerTransactionTypeId")
      End Set
    End Property
    ''' <summary>
    ''' Gives Nothing until mSysArgs is available. Otherwise it builds the pick-list from the report
    ''' view itself, grouping rows by the id column and showing the "Empty Container Transaction
    ''' Type" column.
    ''' </summary>
    Public ReadOnly Property EmptyContainerTransactionType_DataSource As DataTable
      Get
        Return If(mSysArgs Is Nothing, Nothing, Data.GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "EmptyContainerTransactionTypeId", "Empty Container Transaction Type"))
      End Get
    End Property
    ''' <summary>
    ''' Reads back the transaction type filter as a list whatever shape it was stored in. With no
    ''' filter the result is an empty list, never Nothing.
    ''' </summary>
    Public Property EmptyContainerTransactionTypeIds As List(Of Object)
      Get
        Dim lFilterParameter = GetFilterParameter(ViewTableName, "EmptyContainerTransactionTypeId")
        If lFilterParameter Is Nothing Then Return New List(Of Object)
        Dim lFilterList As New List(Of Object)
        ' A value stored by the list setter is copied item by item into a new list; a single value
        ' stored by the scalar setter is wrapped, so a stored 5 comes back as {5} and a stored
        ' list {3, 7} as {3, 7}.
        If TypeOf (lFilterParameter.FieldValue) Is IList Then
          ' Its a list 
          For Each lItem In CType(lFilterParameter.FieldValue, IList)
            lFilterList.Add(lItem)
          Next
        Else
          lFilterList.Add(lFilterParameter.FieldValue)
        End If
        Return lFilterList
      End Get
      Set(value As List(Of Object))
        ' This setter uses the shorter SetFilter call with a fixed "=" and passes no description
        ' or parameter name; call SetEmptyContainerTransactionTypeIds when the criteria text
        ' should list the chosen codes.
        SetFilter(ViewTableName, "EmptyContainerTransactionTypeId", DbType.Int32, value, "=")
      End Set
    End Property
    ''' <summary>
    ''' Builds the readable description from codes while the filter itself uses values, so the two
    ''' lists should correspond item for item.
    ''' </summary>
    Public Sub SetEmptyContainerTransactionTypeIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
      Dim lDescription As String
      If codes IsNot Nothing Then
        lDescription = String.Join(", ", codes)
        ' Codes {"A", "B"} give "Empty Container Transaction Type = (A, B)". An empty codes list
        ' joins to an empty string and stays empty, matching the Nothing case handled below.
        If Len(lDescription) > 0 Then lDescription = "Empty Container Transaction Type = (" + lDescription + ")"
      Else
        lDescription = String.Empty
      End If
      SetFilter(ViewTableName, "EmptyContainerTransactionTypeId", DbType.Int32, values, "=", lDescription, "EmptyContainerTransactionTypeId")
    End Sub

    ''' <summary>
    ''' Caller-supplied description variant of the TransactionDate setter; the description is
    ''' appended as given, with no date formatting applied.
    ''' </summary>
    Public Sub SetTransactionDate(ByVal value As Date,
                                  ByVal description As String,
                                  Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "TransactionDate", DbType.DateTime, value, arithOperator, "Transaction Date" + arithOperator + " " + description, "TransactionDate")
    End Sub
    ''' <summary>
    ''' Defaults to Date.MinValue when unset, whereas FromTransactionDate and ToTransactionDate
    ''' default to Constants.EmptyDateValue; compare against the matching default when testing for
    ''' "not set".
    ''' </summary>
    Public Property TransactionDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(ViewTableName, "TransactionDate", Date.MinValue)
      End Get
      Set(ByVal value As Date)
        SetFilter(ViewTableName, "TransactionDate", DbType.DateTime, value, arithOperator, "Transaction Date " & arithOperator & " " & Convert.ToString(value), "TransactionDate")
      End Set
    End Property
    ''' <summary>
    ''' True when TransactionDate is driven by a dynamic parameter rather than a fixed value, as
    ''' recorded through TransactionDateDynamicParameterTypeID.
    ''' </summary>
    Public Overloads Function HasDynamicTransactionDate() As Boolean
      Return HasDynamicParameter(ViewTableName, "TransactionDate")
    End Function

    ''' <summary>
    ''' The getter returns the stored dynamic parameter type id, or String.Empty when
    ''' TransactionDate has no dynamic filter.
    ''' </summary>
    Public Overloads Property TransactionDateDynamicParameterTypeID As String
      Get
        Dim lFilterParameter As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "TransactionDate")
        If lFilterParameter Is Nothing Then
          Return String.Empty
        Else
          Return lFilterParameter.DynamicParameterTypeID
        End If
      End Get
      Set(value As String)
        ' Assigning a type id registers TransactionDate as a dynamic DateTime filter under the
        ' TransactionDate parameter name.
        SetDynamicFilter(ViewTableName, "TransactionDate", DbType.DateTime, value, "TransactionDate")
      End Set
    End Property

    ''' <summary>
    ''' Sets both bounds in one call with "&gt;=" and "&lt;=" descriptions. ToShortDateString
    ''' follows the current culture, so the description text varies by machine settings while the
    ''' stored values do not.
    ''' </summary>
    Public Sub SetTransactionDateDateRange(ByVal fromDate As DateTime, ByVal toDate As DateTime)
      SetDateRange(ViewTableName, "TransactionDate", fromDate, toDate,
                   "Transaction Date >= " + fromDate.ToShortDateString(),
                   "Transaction Date <= " + toDate.ToShortDateString())
    End Sub

    ''' <summary>
    ''' The lower bound lives on the same TransactionDate field as the other date members but under
    ''' the parameter name from GetFromParameterName. That separate name lets it coexist with
    ''' ToTransactionDate. Unset, it reads as Constants.EmptyDateValue.
    ''' </summary>
    Public Overloads Property FromTransactionDate As DateTime
      Get
        Return GetFilterValue(ViewTableName, "TransactionDate", GetFromParameterName("TransactionDate"), Constants.EmptyDateValue)
      End Get
      Set(value As DateTime)
        ' The operator is fixed at ">=", so this bound is inclusive.
        SetFilter(ViewTableName, "TransactionDate", DbType.DateTime, value, ">=", "Transaction Date >= " + value.ToShortDateString, GetFromParameterName("TransactionDate"))
      End Set
    End Property

    ''' <summary>
    ''' Upper-bound counterpart of FromTransactionDate, kept apart by the parameter name from
    ''' GetToParameterName.
    ''' </summary>
    Public Overloads Property ToTransactionDate As DateTime
      Get
        Return GetFilterValue(ViewTableName, "TransactionDate", GetToParameterName("TransactionDate"), Constants.EmptyDateValue)
      End Get
      Set(value As DateTime)
        ' Fixed "<=" makes the upper bound inclusive; if the stored value carries a time of day,
        ' later times on that day fall outside it.
        SetFilter(ViewTableName, "TransactionDate", DbType.DateTime, value, "<=", "Transaction Date <= " + value.ToShortDateString, GetToParameterName("TransactionDate"))
      End Set
    End Property

    ''' <summary>
    ''' Reference is filtered as an Int32, so only whole-number references can be expressed here.
    ''' </summary>
    Public Sub SetReference(ByVal value As Integer,
                            ByVal description As String,
                            Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "Reference", DbType.Int32, value, arithOperator, "Reference" + arithOperator + " " + description, "Reference")
    End Sub
    Public Property Reference(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(ViewTableName, "Reference", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(ViewTableName, "Reference", DbType.Int32, value, arithOperator, "Reference " & arithOperator & " " & Convert.ToString(value), "Reference")
      End Set
    End Property

    ''' <summary>
    ''' Single-value account filter with a caller-supplied description; it shares its field and
    ''' parameter name with EmptyContainerAccountIds.
    ''' </summary>
    Public Sub SetEmptyContainerAccountId(ByVal value As Integer,
                                          ByVal description As String,
                                          Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "EmptyContainerAccountId", DbType.Int32, value, arithOperator, "Empty Container Account" + arithOperator + " " + description, "EmptyContainerAccountId")
    End Sub
    ''' <summary>
    ''' Returns 0 when no account filter is stored; the operator argument is used only on
    ''' assignment.
    ''' </summary>
    Public Property EmptyContainerAccountId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(ViewTableName, "EmptyContainerAccountId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(ViewTableName, "EmptyContainerAccountId", DbType.Int32, value, arithOperator, "Empty Container Account " & arithOperator & " " & Convert.ToString(value), "EmptyContainerAccountId")
      End Set
    End Property
    ''' <summary>
    ''' Unlike the transaction type list, which is grouped from the report view, the account
    ''' pick-list comes from EmptyContainerAccount's FetchListForComboControl. The result is Nothing
    ''' while mSysArgs is Nothing.
    ''' </summary>
    Public ReadOnly Property EmptyContainerAccount_DataSource As DataTable
      Get
        Return If(mSysArgs Is Nothing, Nothing, (New EmptyContainerAccount(mSysArgs)).FetchListForComboControl)
      End Get
    End Property
    ''' <summary>
    ''' Same normalisation as EmptyContainerTransactionTypeIds: no filter gives an empty list, a
    ''' stored list is copied and a single stored value is wrapped.
    ''' </summary>
    Public Property EmptyContainerAccountIds As List(Of Object)
      Get
        Dim lFilterParameter = GetFilterParameter(ViewTableName, "EmptyContainerAccountId")
        If lFilterParameter Is Nothing Then Return New List(Of Object)
        Dim lFilterList As New List(Of Object)
        If TypeOf (lFilterParameter.FieldValue) Is IList Then
          ' Its a list 
          For Each lItem In CType(lFilterParameter.FieldValue, IList)
            lFilterList.Add(lItem)
          Next
        Else
          lFilterList.Add(lFilterParameter.FieldValue)
        End If
        Return lFilterList
      End Get
      Set(value As List(Of Object))
        ' Fixed "=" with no description or parameter name; SetEmptyContainerAccountIds supplies
        ' both.
        SetFilter(ViewTableName, "EmptyContainerAccountId", DbType.Int32, value, "=")
      End Set
    End Property
    ''' <summary>
    ''' Codes {"X1"} give "Empty Container Account = (X1)". Nothing or an empty codes list leaves
    ''' the description empty while values are still applied.
    ''' </summary>
    Public Sub SetEmptyContainerAccountIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
      Dim lDescription As String
      If codes IsNot Nothing Then
        lDescription = String.Join(", ", codes)
        If Len(lDescription) > 0 Then lDescription = "Empty Container Account = (" + lDescription + ")"
      Else
        lDescription = String.Empty
      End If
      SetFilter(ViewTableName, "EmptyContainerAccountId", DbType.Int32, values, "=", lDescription, "EmptyContainerAccountId")
    End Sub

    ''' <summary>
    ''' Field name strings for this view. Names containing spaces keep their square brackets so they
    ''' can be used directly as SQL Server column identifiers; each string must match the one the
    ''' corresponding property passes to SetFilter.
    ''' </summary>
    Public Class FieldNames
      Public Const SupplierId As String = "SupplierId"
      Public Const SupplierCode As String = "SupplierCode"
      Public Const SupplierDescription As String = "SupplierDescription"
      Public Const EmptyContainerTypeId As String = "EmptyContainerTypeId"
      Public Const EmptyContainerCode As String = "EmptyContainerCode"
      Public Const EmptyContainerDescription As String = "EmptyContainerDescription"
      Public Const Issued As String = "Issued"
      Public Const ReturnedEmpty As String = "[Returned Empty]"
      Public Const ProductIn As String = "[Product In]"
      Public Const Adjustments As String = "Adjustments"
      Public Const ReceiptNumber As String = "[Receipt Number]"
      Public Const EmptyContainerTransactionTypeId As String = "EmptyContainerTransactionTypeId"
      Public Const TransactionDate As String = "TransactionDate"
      Public Const Reference As String = "Reference"
      Public Const EmptyContainerAccountId As String = "EmptyContainerAccountId"
    End Class

  End Class ' EmptyContainerReportCriteriaArguments

  ''' <summary>
  ''' Criteria for the vw_DeclarationOfConformity view, built on the same SetFilter and
  ''' GetFilterValue pattern as the other argument classes in this region.
  ''' </summary>
  Public Class DeclarationOfConformityCriteriaArguments
    Inherits FilterArguments

    ''' <summary>
    ''' A Const is needed because attribute arguments such as RadPropertyKey(ViewTableName, ...)
    ''' must be compile-time constants.
    ''' </summary>
    Public Const ViewTableName As String = "vw_DeclarationOfConformity"

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Builds these criteria from a general FilterArguments instance by loading its state through
    ''' LoadFromBaseArgs.
    ''' </summary>
    Public Sub New(ByVal args As FilterArguments)
      MyBase.LoadFromBaseArgs(args)
    End Sub

    ''' <summary>
    ''' String values here use DbType.String, so they are sent as Unicode parameters.
    ''' </summary>
    Public Sub SetDespatchRef(ByVal value As String,
                              ByVal description As String,
                              Optional ByVal arithOperator As String = "=")

      SetFilter(ViewTableName, "DespatchRef", DbType.String, value, arithOperator, "Despatch Ref" + arithOperator + " " + description, "DespatchRef")

    End Sub

    ''' <summary>
    ''' RadPropertyKey ties the property to the view and column it filters, and DisplayName gives
    ''' its label; the column string in the attribute should stay equal to the one passed to
    ''' SetFilter.
    ''' </summary>
    <DisplayName("Despatch Ref"),
     RadPropertyKey(ViewTableName, "DespatchRef")>
    Public Property DespatchRef(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(ViewTableName, "DespatchRef", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "DespatchRef", DbType.String, value, arithOperator, "Despatch Ref " & arithOperator & " " & Convert.ToString(value), "DespatchRef")
      End Set
    End Property

    ''' <summary>
    ''' The column is spelled "DespatchID" with a capital D in every call and in FieldNames; keep
    ''' the spelling identical in the getter, setters and list members so they address one filter.
    ''' </summary>
    Public Sub SetDespatchId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")

      SetFilter(ViewTableName, "DespatchID", DbType.Int32, value, arithOperator, "Despatch" + arithOperator + " " + description, "DespatchID")

    End Sub

    Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(ViewTableName, "DespatchID", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(ViewTableName, "DespatchID", DbType.Int32, value, arithOperator, "Despatch " & arithOperator & " " & Convert.ToString(value), "DespatchID")
      End Set
    End Property

    ''' <summary>
    ''' Nothing until mSysArgs is set; otherwise it builds the despatch pick-list from the view
    ''' itself, grouped by DespatchID with the "Despatch" column shown.
    ''' </summary>
    Public ReadOnly Property Despatch_DataSource As DataTable
      Get
        Return If(mSysArgs Is Nothing, Nothing, Data.GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "DespatchID", "Despatch"))
      End Get
    End Property
    ''' <summary>
    ''' No filter gives an empty list, a stored list is copied item by item, and a single DespatchId
    ''' value comes back as a one-item list.
    ''' </summary>
    Public Property DespatchIds As List(Of Object)
      Get
        Dim lFilterParameter = GetFilterParameter(ViewTableName, "DespatchID")
        If lFilterParameter Is Nothing Then Return New List(Of Object)
        Dim lFilterList As New List(Of Object)
        If TypeOf (lFilterParameter.FieldValue) Is IList Then
          ' Its a list 
          For Each lItem In CType(lFilterParameter.FieldValue, IList)
            lFilterList.Add(lItem)
          Next
        Else
          lFilterList.Add(lFilterParameter.FieldValue)
        End If
        Return lFilterList
      End Get
      Set(value As List(Of Object))
        SetFilter(ViewTableName, "DespatchID", DbType.Int32, value, "=")
      End Set
    End Property
    ''' <summary>
    ''' Codes {"D1", "D2"} give "Despatch = (D1, D2)"; Nothing or empty codes give an empty
    ''' description.
    ''' </summary>
    Public Sub SetDespatchIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
      Dim lDescription As String
      If codes IsNot Nothing Then
        lDescription = String.Join(", ", codes)
        If Len(lDescription) > 0 Then lDescription = "Despatch = (" + lDescription + ")"
      Else
        lDescription = String.Empty
      End If
      SetFilter(ViewTableName, "DespatchID", DbType.Int32, values, "=", lDescription, "DespatchID")
    End Sub

    ''' <summary>
    ''' Market description is matched as a string under the given operator; the description text is
    ''' the caller's, not the value.
    ''' </summary>
    Public Sub SetMarketDescription(ByVal value As String,
                                    ByVal description As String,
                                    Optional ByVal arithOperator As String = "=")

      SetFilter(ViewTableName, "MarketDescription", DbType.String, value, arithOperator, "Market Description" + arithOperator + " " + description, "MarketDescription")

    End Sub

    <DisplayName("Market Description"),
     RadPropertyKey(ViewTableName, "MarketDescription")>
    Public Property MarketDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(ViewTableName, "MarketDescription", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "MarketDescription", DbType.String, value, arithOperator, "Market Description " & arithOperator & " " & Convert.ToString(value), "MarketDescription")
      End Set
    End Property

    ''' <summary>
    ''' Same shape as SetMarketDescription, for the ProduceCode column.
    ''' </summary>
    Public Sub SetProduceCode(ByVal value As String,
                              ByVal description As String,
                              Optional ByVal arithOperator As String = "=")

      SetFilter(ViewTableName, "ProduceCode", DbType.String, value, arithOperator, "Produce Code" + arithOperator + " " + description, "ProduceCode")

    End Sub

    <DisplayName("Produce Code"),
     RadPropertyKey(ViewTableName, "ProduceCode")>
    Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(ViewTableName, "ProduceCode", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "ProduceCode", DbType.String, value, arithOperator, "Produce Code " & arithOperator & " " & Convert.ToString(value), "ProduceCode")
      End Set
    End Property

    ''' <summary>
    ''' Same shape again, for VarietyCode; the getter returns String.Empty when unset.
    ''' </summary>
    Public Sub SetVarietyCode(ByVal value As String,
                              ByVal description As String,
                              Optional ByVal arithOperator As String = "=")

      SetFilter(ViewTableName, "VarietyCode", DbType.String, value, arithOperator, "Variety Code" + arithOperator + " " + description, "VarietyCode")

    End Sub

    <DisplayName("Variety Code"),
     RadPropertyKey(ViewTableName, "VarietyCode")>
    Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(ViewTableName, "VarietyCode", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "VarietyCode", DbType.String, value, arithOperator, "Variety Code " & arithOperator & " " & Convert.ToString(value), "VarietyCode")
      End Set
    End Property

    ''' <summary>
    ''' Quantity here is an Int32, unlike the Decimal Quantity in the service invoice criteria.
    ''' </summary>
    Public Sub SetQuantity(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")

      SetFilter(ViewTableName, "Quantity", DbType.Int32, value, arithOperator, "Quantity" + arithOperator + " " + description, "Quantity")

    End Sub

    Public Property Quantity(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(ViewTableName, "Quantity", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(ViewTableName, "Quantity", DbType.Int32, value, arithOperator, "Quantity " & arithOperator & " " & Convert.ToString(value), "Quantity")
      End Set
    End Property

    ''' <summary>
    ''' Caller-described variant of the InspectedDate setter; the description is not date-formatted.
    ''' </summary>
    Public Sub SetInspectedDate(ByVal value As Date,
                                ByVal description As String,
                                Optional ByVal arithOperator As String = "=")

      SetFilter(ViewTableName, "InspectedDate", DbType.DateTime, value, arithOperator, "Inspected Date" + arithOperator + " " + description, "InspectedDate")

    End Sub

    <DisplayName("Inspected Date"),
     RadPropertyKey(ViewTableName, "InspectedDate")>
    Public Property InspectedDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        ' Defaults to Date.MinValue, while the From and To members default to
        ' Constants.EmptyDateValue.
        Return GetFilterValue(ViewTableName, "InspectedDate", Date.MinValue)
      End Get
      Set(ByVal value As Date)
        SetFilter(ViewTableName, "InspectedDate", DbType.DateTime, value, arithOperator, "Inspected Date " & arithOperator & " " & Convert.ToString(value), "InspectedDate")
      End Set
    End Property
    ''' <summary>
    ''' True when InspectedDate is driven by a dynamic parameter type set through
    ''' InspectedDateDynamicParameterTypeID.
    ''' </summary>
    Public Overloads Function HasDynamicInspectedDate() As Boolean
      Return HasDynamicParameter(ViewTableName, "InspectedDate")
    End Function

    ''' <summary>
    ''' Returns String.Empty when InspectedDate has no dynamic filter; assigning stores the type id
    ''' as a dynamic DateTime filter.
    ''' </summary>
    Public Overloads Property InspectedDateDynamicParameterTypeID As String
      Get
        Dim lFilterParameter As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "InspectedDate")
        If lFilterParameter Is Nothing Then
          Return String.Empty
        Else
          Return lFilterParameter.DynamicParameterTypeID
        End If
      End Get
      Set(value As String)
        SetDynamicFilter(ViewTableName, "InspectedDate", DbType.DateTime, value, "InspectedDate")
      End Set
    End Property

    ''' <summary>
    ''' Sets both inclusive bounds with culture-formatted short-date descriptions, mirroring
    ''' SetTransactionDateDateRange.
    ''' </summary>
    Public Sub SetInspectedDateDateRange(ByVal fromDate As DateTime, ByVal toDate As DateTime)
      SetDateRange(ViewTableName, "InspectedDate", fromDate, toDate,
                   "Inspected Date >= " + fromDate.ToShortDateString(),
                   "Inspected Date <= " + toDate.ToShortDateString())
    End Sub

    ''' <summary>
    ''' Inclusive lower bound kept under the parameter name from GetFromParameterName, so it does
    ''' not overwrite ToInspectedDate on the same column.
    ''' </summary>
    Public Overloads Property FromInspectedDate As DateTime
      Get
        Return GetFilterValue(ViewTableName, "InspectedDate", GetFromParameterName("InspectedDate"), Constants.EmptyDateValue)
      End Get
      Set(value As DateTime)
        SetFilter(ViewTableName, "InspectedDate", DbType.DateTime, value, ">=", "Inspected Date >= " + value.ToShortDateString, GetFromParameterName("InspectedDate"))
      End Set
    End Property

    ''' <summary>
    ''' Inclusive upper bound under the parameter name from GetToParameterName; reads as
    ''' Constants.EmptyDateValue when unset.
    ''' </summary>
    Public Overloads Property ToInspectedDate As DateTime
      Get
        Return GetFilterValue(ViewTableName, "InspectedDate", GetToParameterName("InspectedDate"), Constants.EmptyDateValue)
      End Get
      Set(value As DateTime)
        SetFilter(ViewTableName, "InspectedDate", DbType.DateTime, value, "<=", "Inspected Date <= " + value.ToShortDateString, GetToParameterName("InspectedDate"))
      End Set
    End Property

    ''' <summary>
    ''' Column names for vw_DeclarationOfConformity, matching the strings used by the properties
    ''' above, including the "DespatchID" spelling.
    ''' </summary>
    Public Class FieldNames
      Public Const DespatchRef As String = "DespatchRef"
      Public Const DespatchId As String = "DespatchID"
      Public Const MarketDescription As String = "MarketDescription"
      Public Const ProduceCode As String = "ProduceCode"
      Public Const VarietyCode As String = "VarietyCode"
      Public Const Quantity As String = "Quantity"
      Public Const InspectedDate As String = "InspectedDate"
    End Class
  End Class

  Partial Public Class ServiceInvoiceSummaryReportCriteriaArguments
    Inherits FilterArguments

    ''' <summary>
    ''' View filtered by the service invoice criteria; being a Const, it can also appear in the
    ''' attribute arguments below.
    ''' </summary>
    Public Const ViewTableName As String = "vw_ServiceInvoiceReport"
    ''' <summary>
    ''' Goes before a view column name in the filters and their descriptions; the view's columns take none.
    ''' </summary>
    Public Const DBFieldPrefix As String = ""

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Copies state from an existing FilterArguments through LoadFromBaseArgs.
    ''' </summary>
    Public Sub New(ByVal args As FilterArguments)
      MyBase.LoadFromBaseArgs(args)
    End Sub

    ''' <summary>
    ''' Single-value service invoice filter with caller-supplied description text, sharing its field
    ''' and parameter name with ServiceInvoiceIds.
    ''' </summary>
    Public Sub SetServiceInvoiceId(ByVal value As Integer,
                                   ByVal description As String,
                                   Optional ByVal arithOperator As String = "=")

      SetFilter(ViewTableName, "ServiceInvoiceId", DbType.Int32, value, arithOperator, "Service Invoice" + arithOperator + " " + description, "ServiceInvoiceId")

    End Sub

    ''' <summary>
    ''' The UIHint "MultiSelectServiceInvoices" asks for the multi-select list of service invoices.
    ''' </summary>
    <DisplayName("Service Invoice"),
     RadPropertyKey(ViewTableName, "ServiceInvoiceId"), UIHint("MultiSelectServiceInvoices"), RadListFilter(True)>
    Public Property ServiceInvoiceId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        ' Returns 0 when no service invoice filter is stored; a list stored through
        ' ServiceInvoiceIds is read with that property instead.
        Return GetFilterValue(ViewTableName, "ServiceInvoiceId", 0)
      End Get

      Set(ByVal value As Integer)
        SetFilter(ViewTableName, "ServiceInvoiceId", DbType.Int32, value, arithOperator, "Service Invoice " & arithOperator & " " & Convert.ToString(value), "ServiceInvoiceId")
      End Set
    End Property

    ''' <summary>
    ''' The pick-list comes from ServiceInvoice's FetchListForComboControl; the result is Nothing
    ''' while mSysArgs is Nothing.
    ''' </summary>
    Public ReadOnly Property ServiceInvoice_DataSource As DataTable
      Get
        Return If(mSysArgs Is Nothing, Nothing, (New ServiceInvoice(mSysArgs)).FetchListForComboControl)
      End Get
    End Property

    ''' <summary>
    ''' Normalises the stored filter to a list: empty when unset, copied when it is already a list,
    ''' and wrapped when it is a single value.
    ''' </summary>
    Public Property ServiceInvoiceIds As List(Of Object)
      Get
        Dim lFilterParameter = GetFilterParameter(ViewTableName, "ServiceInvoiceId")
        If lFilterParameter Is Nothing Then Return New List(Of Object)
        Dim lFilterList As New List(Of Object)
        If TypeOf (lFilterParameter.FieldValue) Is IList Then
          ' Its a list 
          For Each lItem In CType(lFilterParameter.FieldValue, IList)
            lFilterList.Add(lItem)
          Next
        Else
          lFilterList.Add(lFilterParameter.FieldValue)
        End If
        Return lFilterList
      End Get
      Set(value As List(Of Object))

        ' Fixed "=" and no description or parameter name; use SetServiceInvoiceIds when the
        ' criteria text should list the selected invoices.
        SetFilter(ViewTableName, "ServiceInvoiceId", DbType.Int32, value, "=")
      End Set
    End Property
    ''' <summary>
    ''' Codes {"INV1", "INV2"} give "Service Invoice = (INV1, INV2)"; Nothing or empty codes give an
    ''' empty description with the values still applied.
    ''' </summary>
    Public Sub SetServiceInvoiceIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
      Dim lDescription As String
      If codes IsNot Nothing Then
        lDescription = String.Join(", ", codes)
        If Len(lDescription) > 0 Then lDescription = "Service Invoice = (" + lDescription + ")"
      Else
        lDescription = String.Empty
      End If

      SetFilter(ViewTableName, "ServiceInvoiceId", DbType.Int32, values, "=", lDescription, "ServiceInvoiceId")
    End Sub

    ''' <summary>
    ''' Invoice numbers are strings sent as DbType.String, matched with the given operator.
    ''' </summary>
    Public Sub SetServiceInvoiceNumber(ByVal value As String,
                                       ByVal description As String,
                                       Optional ByVal arithOperator As String = "=")

      SetFilter(ViewTableName, "ServiceInvoiceNumber", DbType.String, value, arithOperator, "Service Invoice Number" + arithOperator + " " + description, "ServiceInvoiceNumber")

    End Sub

    ''' <summary>
    ''' DisplayName and RadPropertyKey link this property to the ServiceInvoiceNumber column of the
    ''' view; the getter defaults to String.Empty.
    ''' </summary>
    <DisplayName("Service Invoice Number"), RadPropertyKey(ViewTableName, "ServiceInvoiceNumber")>
    Public Property ServiceInvoiceNumber(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(ViewTableName, "ServiceInvoiceNumber", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "ServiceInvoiceNumber", DbType.String, value, arithOperator, "Service Invoice Number " & arithOperator & " " & Convert.ToString(value), "ServiceInvoiceNumber")
      End Set
    End Property

    ''' <summary>
    ''' Quantity is a Decimal here and is sent as DbType.Decimal, so fractional quantities can be
    ''' filtered.
    ''' </summary>
    Public Sub SetQuantity(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")

      SetFilter(ViewTableName, "Quantity", DbType.Decimal, value, arithOperator, "Quantity" + arithOperator + " " + description, "Quantity")

    End Sub

    ''' <summary>
    ''' SetQuantity also sets this quantity, with a description. Decimal.Zero is passed as the
    ''' default.
    ''' </summary>
    Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
      Get
        ' Reads the filter stored under the plain "Quantity" field, returning Decimal.Zero when
        ' none exists.
        Return GetFilterValue(ViewTableName, "Quantity", Decimal.Zero)
      End Get
      Set(ByVal value As Decimal)
          ' Field name and description start are both built from DBFieldPrefix and "Quantity", so
          ' changing the prefix changes the filter's field string as well as its text.
          SetFilter(ViewTableName, DBFieldPrefix & "Quantity", DbType.Decimal, value, arithOperator,
                    DBFieldPrefix & "Quantity" & " " & arithOperator & " " & Convert.ToString(value), "Quantity")
      End Set
    End Property
  End Class

#End Region

End Class
