' Collects the filter conditions for a despatch report and stores each one through the inherited
' FilterArguments methods against the view table named by ViewTableName. Most fields come in
' pairs: a Set method that takes a display description from the caller, and an operator-indexed
' property whose setter builds that description from the value itself. Id fields that accept
' several values add a list property and a SetIds method that builds a description from parallel
' codes. The two date fields also have dynamic-parameter members and from/to range members stored
' under separate parameter names. Getters pass a field-specific default (0, 0D, empty string,
' Date.MinValue or EmptyDateValue) to the lookup.
Imports Torvovia.Core

Partial Public Class ReportDataFactory
  Implements Torvovia.Core.IReportDataFactory

  Partial Public Class DespatchReportCriteriaArguments
    Inherits Torvovia.Core.FilterArguments

    ''' <summary>
    ''' The caller supplies the display text, and the description is built as label, operator, a
    ''' space and that text, so SetPacks(12, "twelve", "&gt;") records "Packs&gt; twelve" under
    ''' parameter name Packs.
    ''' </summary>
    Public Sub SetPacks(value As Integer, description As String, Optional arithOperator As String = "=")
      SetFilter(Me.ViewTableName, "Packs", DbType.Int32, value, arithOperator,
       "Packs" & arithOperator & " " & description, "Packs")
    End Sub
    ''' <summary>
    ''' Only the setter uses the operator index; reading Packs("&gt;") performs the same lookup as
    ''' Packs() and returns the stored value, or the default 0. Setting Packs("&gt;=") = 10 records
    ''' the description "Packs &gt;= 10".
    ''' </summary>
    Public Property Packs(Optional arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Me.ViewTableName, "Packs", 0)
      End Get
      Set(value As Integer)
        SetFilter(Me.ViewTableName, "Packs", DbType.Int32, value, arithOperator,
         "Packs " & arithOperator & " " & Convert.ToString(value), "Packs")
      End Set
    End Property
    ''' <summary>
    ''' String fields are passed as DbType.AnsiString rather than DbType.String, so the parameter is
    ''' typed as a non-Unicode string.
    ''' </summary>
    Public Sub SetProductCode(value As String, description As String, Optional arithOperator As String = "=")
      SetFilter(Me.ViewTableName, "ProductCode", DbType.AnsiString, value, arithOperator,
       "Product Code" & arithOperator & " " & description, "ProductCode")
    End Sub
    ''' <summary>
    ''' The getter's default is String.Empty, so a caller cannot tell from the result alone whether
    ''' an empty code was stored or nothing was stored.
    ''' </summary>
    Public Property ProductCode(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Me.ViewTableName, "ProductCode", String.Empty)
      End Get
      Set(value As String)
        SetFilter(Me.ViewTableName, "ProductCode", DbType.AnsiString, value, arithOperator,
         "Product Code " & arithOperator & " " & Convert.ToString(value), "ProductCode")
      End Set
    End Property
    ''' <summary>
    ''' This follows the same pattern as SetProductCode, but the label contains a space ("Product
    ''' Description").
    ''' </summary>
    Public Sub SetProductDescription(value As String, description As String, Optional arithOperator As String = "=")
      SetFilter(Me.ViewTableName, "ProductDescription", DbType.AnsiString, value, arithOperator,
       "Product Description" & arithOperator & " " & description, "ProductDescription")
    End Sub
    Public Property ProductDescription(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Me.ViewTableName, "ProductDescription", String.Empty)
      End Get
      Set(value As String)
        SetFilter(Me.ViewTableName, "ProductDescription", DbType.AnsiString, value, arithOperator,
         "Product Description " & arithOperator & " " & Convert.ToString(value), "ProductDescription")
      End Set
    End Property
    ''' <summary>
    ''' The description label is "Fruit Per Pack", while the field and parameter name is
    ''' FruitPerPack.
    ''' </summary>
    Public Sub SetFruitPerPack(value As Integer, description As String, Optional arithOperator As String = "=")
      SetFilter(Me.ViewTableName, "FruitPerPack", DbType.Int32, value, arithOperator,
       "Fruit Per Pack" & arithOperator & " " & description, "FruitPerPack")
    End Sub
    Public Property FruitPerPack(Optional arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Me.ViewTableName, "FruitPerPack", 0)
      End Get
      Set(value As Integer)
        SetFilter(Me.ViewTableName, "FruitPerPack", DbType.Int32, value, arithOperator,
         "Fruit Per Pack " & arithOperator & " " & Convert.ToString(value), "FruitPerPack")
      End Set
    End Property
    ''' <summary>
    ''' Decimal fields are passed as DbType.Decimal, and the getter's default is 0D so the default
    ''' is typed Decimal.
    ''' </summary>
    Public Sub SetWeight(value As Decimal, description As String, Optional arithOperator As String = "=")
      SetFilter(Me.ViewTableName, "Weight", DbType.Decimal, value, arithOperator,
       "Weight" & arithOperator & " " & description, "Weight")
    End Sub
    ''' <summary>
    ''' Convert.ToString(value) formats with the current culture, so the setter's description may
    ''' show 2.5 as "2,5" on machines that use a comma as the decimal separator.
    ''' </summary>
    Public Property Weight(Optional arithOperator As String = "=") As Decimal
      Get
        Return GetFilterValue(Me.ViewTableName, "Weight", 0D)
      End Get
      Set(value As Decimal)
        SetFilter(Me.ViewTableName, "Weight", DbType.Decimal, value, arithOperator,
         "Weight " & arithOperator & " " & Convert.ToString(value), "Weight")
      End Set
    End Property
    ''' <summary>
    ''' The label is "Product", not "Product Id", because the caller's description is expected to
    ''' name the product. An example is "Product= Apples".
    ''' </summary>
    Public Sub SetProductId(value As Integer, description As String, Optional arithOperator As String = "=")
      SetFilter(Me.ViewTableName, "ProductId", DbType.Int32, value, arithOperator,
       "Product" & arithOperator & " " & description, "ProductId")
    End Sub
    Public Property ProductId(Optional arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Me.ViewTableName, "ProductId", 0)
      End Get
      Set(value As Integer)
        SetFilter(Me.ViewTableName, "ProductId", DbType.Int32, value, arithOperator,
         "Product " & arithOperator & " " & Convert.ToString(value), "ProductId")
      End Set
    End Property
    ''' <summary>
    ''' Returns Nothing until mSysArgs is set, so callers that bind this table must allow for a null
    ''' source. Otherwise it passes the view table, the ProductId key field and the Product text
    ''' field to the core data helper.
    ''' </summary>
    Public ReadOnly Property Product_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then Return Nothing
        Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, Me.ViewTableName, "ProductId", "Product")
      End Get
    End Property
    ''' <summary>
    ''' Reads the raw ProductId parameter, so this returns values whether they were stored as a
    ''' single Integer or as a list.
    ''' </summary>
    Public Property ProductIds() As List(Of Object)
      Get
        Dim fp As FilterParameter = GetFilterParameter(Me.ViewTableName, "ProductId")
        ' With no ProductId filter stored, an empty list is returned instead of Nothing, so
        ' callers can iterate without a null check.
        If fp Is Nothing Then Return New List(Of Object)
        Dim ids As New List(Of Object)
        ' A list value is copied item by item into a new list. A single value, such as one set
        ' through ProductId or SetProductId, is wrapped as a one-item list, so 7 becomes {7}.
        If TypeOf fp.FieldValue Is IList Then
          For Each id In CType(fp.FieldValue, IList)
            ids.Add(id)
          Next
        Else
          ids.Add(fp.FieldValue)
        End If
        Return ids
      End Get
      Set(value As List(Of Object))
        ' This overload passes only the list and "=", with no description or parameter name. Use
        ' SetProductIds when the report should show the chosen products.
        SetFilter(Me.ViewTableName, "ProductId", DbType.Int32, value, "=")
      End Set
    End Property
    ''' <summary>
    ''' values and codes are used separately: values becomes the filter value, and codes is used
    ''' only to build the display text.
    ''' </summary>
    Public Sub SetProductIds(values As List(Of Object), codes As List(Of Object))
      Dim description As String
      If codes IsNot Nothing Then
        description = String.Join(", ", codes)
        ' With codes {"AP1", "PE2"} the description becomes "Product = (AP1, PE2)". An empty codes
        ' list joins to "", which fails the length test, so the description stays empty, the same
        ' as when codes is Nothing.
        If Len(description) > 0 Then description = "Product = (" & description & ")"
      Else
        description = String.Empty
      End If
      SetFilter(Me.ViewTableName, "ProductId", DbType.Int32, values, "=", description, "ProductId")
    End Sub
    ''' <summary>
    ''' Produce members repeat the Product pattern on the ProduceId field, with the label "Produce".
    ''' </summary>
    Public Sub SetProduceId(value As Integer, description As String, Optional arithOperator As String = "=")
      SetFilter(Me.ViewTableName, "ProduceId", DbType.Int32, value, arithOperator,
       "Produce" & arithOperator & " " & description, "ProduceId")
    End Sub
    Public Property ProduceId(Optional arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Me.ViewTableName, "ProduceId", 0)
      End Get
      Set(value As Integer)
        SetFilter(Me.ViewTableName, "ProduceId", DbType.Int32, value, arithOperator,
         "Produce " & arithOperator & " " & Convert.ToString(value), "ProduceId")
      End Set
    End Property
    ''' <summary>
    ''' Like Product_DataSource, this returns Nothing when mSysArgs is unset, and otherwise uses
    ''' ProduceId as the key and Produce as the text field.
    ''' </summary>
    Public ReadOnly Property Produce_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then Return Nothing
        Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, Me.ViewTableName, "ProduceId", "Produce")
      End Get
    End Property
    ''' <summary>
    ''' Gives the same results as ProductIds: an empty list when nothing is stored, a copy of a
    ''' stored list, or a single stored value wrapped as one item.
    ''' </summary>
    Public Property ProduceIds() As List(Of Object)
      Get
        Dim fp As FilterParameter = GetFilterParameter(Me.ViewTableName, "ProduceId")
        If fp Is Nothing Then Return New List(Of Object)
        Dim ids As New List(Of Object)
        If TypeOf fp.FieldValue Is IList Then
          For Each id In CType(fp.FieldValue, IList)
            ids.Add(id)
          Next
        Else
          ids.Add(fp.FieldValue)
        End If
        Return ids
      End Get
      Set(value As List(Of Object))
        SetFilter(Me.ViewTableName, "ProduceId", DbType.Int32, value, "=")
      End Set
    End Property
    ''' <summary>
    ''' Codes {"C1"} produce the description "Produce = (C1)". Missing or empty codes leave the
    ''' description empty, while values is still applied.
    ''' </summary>
    Public Sub SetProduceIds(values As List(Of Object), codes As List(Of Object))
      Dim description As String
      If codes IsNot Nothing Then
        description = String.Join(", ", codes)
        If Len(description) > 0 Then description = "Produce = (" & description & ")"
      Else
        description = String.Empty
      End If
      SetFilter(Me.ViewTableName, "ProduceId", DbType.Int32, values, "=", description, "ProduceId")
    End Sub
    Public Sub SetProduceCode(value As String, description As String, Optional arithOperator As String = "=")
      SetFilter(Me.ViewTableName, "ProduceCode", DbType.AnsiString, value, arithOperator,
       "Produce Code" & arithOperator & " " & description, "ProduceCode")
    End Sub
    Public Property ProduceCode(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Me.ViewTableName, "ProduceCode", String.Empty)
      End Get
      Set(value As String)
        SetFilter(Me.ViewTableName, "ProduceCode", DbType.AnsiString, value, arithOperator,
         "Produce Code " & arithOperator & " " & Convert.ToString(value), "ProduceCode")
      End Set
    End Property
    Public Sub SetProduceDescription(value As String, description As String, Optional arithOperator As String = "=")
      SetFilter(Me.ViewTableName, "ProduceDescription", DbType.AnsiString, value, arithOperator,
       "Produce Description" & arithOperator & " " & description, "ProduceDescription")
    End Sub
    Public Property ProduceDescription(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Me.ViewTableName, "ProduceDescription", String.Empty)
      End Get
      Set(value As String)
        SetFilter(Me.ViewTableName, "ProduceDescription", DbType.AnsiString, value, arithOperator,
         "Produce Description " & arithOperator & " " & Convert.ToString(value), "ProduceDescription")
      End Set
    End Property
    ''' <summary>
    ''' Variety has a single-value setter, an operator-indexed property and a SetVarietyIds list
    ''' method, all on the VarietyId field.
    ''' </summary>
    Public Sub SetVarietyId(value As Integer, description As String, Optional arithOperator As String = "=")
      SetFilter(Me.ViewTableName, "VarietyId", DbType.Int32, value, arithOperator,
       "Variety" & arithOperator & " " & description, "VarietyId")
    End Sub
    Public Property VarietyId(Optional arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Me.ViewTableName, "VarietyId", 0)
      End Get
      Set(value As Integer)
        SetFilter(Me.ViewTableName, "VarietyId", DbType.Int32, value, arithOperator,
         "Variety " & arithOperator & " " & Convert.ToString(value), "VarietyId")
      End Set
    End Property
    ''' <summary>
    ''' The description is built the same way as in SetProductIds, with the prefix "Variety = (".
    ''' </summary>
    Public Sub SetVarietyIds(values As List(Of Object), codes As List(Of Object))
      Dim description As String
      If codes IsNot Nothing Then
        description = String.Join(", ", codes)
        If Len(description) > 0 Then description = "Variety = (" & description & ")"
      Else
        description = String.Empty
      End If
      SetFilter(Me.ViewTableName, "VarietyId", DbType.Int32, values, "=", description, "VarietyId")
    End Sub
    ''' <summary>
    ''' Size is an Int32 filter with a default of 0, and its description label is "Size".
    ''' </summary>
    Public Sub SetSize(value As Integer, description As String, Optional arithOperator As String = "=")
      SetFilter(Me.ViewTableName, "Size", DbType.Int32, value, arithOperator,
       "Size" & arithOperator & " " & description, "Size")
    End Sub
    Public Property Size(Optional arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Me.ViewTableName, "Size", 0)
      End Get
      Set(value As Integer)
        SetFilter(Me.ViewTableName, "Size", DbType.Int32, value, arithOperator,
         "Size " & arithOperator & " " & Convert.ToString(value), "Size")
      End Set
    End Property
    ''' <summary>
    ''' The label "Facility" is used in descriptions, while the stored field is FacilityId.
    ''' </summary>
    Public Sub SetFacilityId(value As Integer, description As String, Optional arithOperator As String = "=")
      SetFilter(Me.ViewTableName, "FacilityId", DbType.Int32, value, arithOperator,
       "Facility" & arithOperator & " " & description, "FacilityId")
    End Sub
    Public Property FacilityId(Optional arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Me.ViewTableName, "FacilityId", 0)
      End Get
      Set(value As Integer)
        SetFilter(Me.ViewTableName, "FacilityId", DbType.Int32, value, arithOperator,
         "Facility " & arithOperator & " " & Convert.ToString(value), "FacilityId")
      End Set
    End Property
    ''' <summary>
    ''' With codes {"F1", "F2"} the description becomes "Facility = (F1, F2)". The list in values is
    ''' passed to SetFilter as given.
    ''' </summary>
    Public Sub SetFacilityIds(values As List(Of Object), codes As List(Of Object))
      Dim description As String
      If codes IsNot Nothing Then
        description = String.Join(", ", codes)
        If Len(description) > 0 Then description = "Facility = (" & description & ")"
      Else
        description = String.Empty
      End If
      SetFilter(Me.ViewTableName, "FacilityId", DbType.Int32, values, "=", description, "FacilityId")
    End Sub
    ''' <summary>
    ''' A single-date filter stored under the parameter name EstimatedArrivalDate, which is separate
    ''' from the from/to parameter names used by the range members below.
    ''' </summary>
    Public Sub SetEstimatedArrivalDate(value As Date, description As String, Optional arithOperator As String = "=")
      SetFilter(Me.ViewTableName, "EstimatedArrivalDate", DbType.DateTime, value, arithOperator,
        "Estimated Arrival Date" & arithOperator & " " & description, "EstimatedArrivalDate")
    End Sub
    ''' <summary>
    ''' The getter's default is Date.MinValue, while the From/To getters default to
    ''' Constants.EmptyDateValue, so compare against the default that matches the member you read.
    ''' </summary>
    Public Property EstimatedArrivalDate(Optional arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Me.ViewTableName, "EstimatedArrivalDate", Date.MinValue)
      End Get
      Set(value As Date)
        SetFilter(Me.ViewTableName, "EstimatedArrivalDate", DbType.DateTime, value, arithOperator,
         "Estimated Arrival Date " & arithOperator & " " & Convert.ToString(value), "EstimatedArrivalDate")
      End Set
    End Property
    ''' <summary>
    ''' Reports whether a dynamic filter is stored for the field, as distinct from the fixed-date
    ''' parameters set below.
    ''' </summary>
    Public Function HasDynamicEstimatedArrivalDate() As Boolean
      Return HasDynamicParameter(Me.ViewTableName, "EstimatedArrivalDate")
    End Function
    ''' <summary>
    ''' Returns String.Empty when no dynamic parameter exists for the field; otherwise it returns
    ''' the stored type id.
    ''' </summary>
    Public Property EstimatedArrivalDateDynamicParameterTypeID() As String
      Get
        Dim fld As DynamicFilterParameter = GetDynamicFilterParameter(Me.ViewTableName, "EstimatedArrivalDate")
        If fld Is Nothing Then
          Return String.Empty
        Else
          Return fld.DynamicParameterTypeID
        End If
      End Get
      Set(value As String)
        ' Stores only the type id for the field and passes no concrete date.
        SetDynamicFilter(Me.ViewTableName, "EstimatedArrivalDate", DbType.DateTime, value, "EstimatedArrivalDate")
      End Set
    End Property
    ''' <summary>
    ''' Stores both bounds in one call, with descriptions that use ToShortDateString. For example, 1
    ''' and 31 March give the two texts "Estimated Arrival Date &gt;= " and "Estimated Arrival Date
    ''' &lt;= " followed by each date in the current culture's short format.
    ''' </summary>
    Public Sub SetEstimatedArrivalDateDateRange(fromDate As Date, toDate As Date)
      SetDateRange(Me.ViewTableName, "EstimatedArrivalDate", fromDate, toDate, "Estimated Arrival Date >= " & fromDate.ToShortDateString, "Estimated Arrival Date <= " & toDate.ToShortDateString)
    End Sub
    ''' <summary>
    ''' Reads the lower bound from the parameter name returned by GetFromParameterName, so it stays
    ''' apart from the plain EstimatedArrivalDate value and from the upper bound.
    ''' </summary>
    Public Property FromEstimatedArrivalDate() As Date
      Get
        Return GetFilterValue(Me.ViewTableName, "EstimatedArrivalDate", GetFromParameterName("EstimatedArrivalDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
      End Get
      Set(value As Date)
        ' The operator is fixed at ">=" because this member always represents the inclusive start
        ' of the range.
        SetFilter(Me.ViewTableName, "EstimatedArrivalDate", DbType.DateTime, value, ">=", "Estimated Arrival Date >= " & value.ToShortDateString, GetFromParameterName("EstimatedArrivalDate"))
      End Set
    End Property
    ''' <summary>
    ''' The upper bound uses GetToParameterName and the fixed operator "&lt;=", so setting From and
    ''' To separately has the same effect as one call to SetEstimatedArrivalDateDateRange.
    ''' </summary>
    Public Property ToEstimatedArrivalDate() As Date
      Get
        Return GetFilterValue(Me.ViewTableName, "EstimatedArrivalDate", GetToParameterName("EstimatedArrivalDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
      End Get
      Set(value As Date)
        SetFilter(Me.ViewTableName, "EstimatedArrivalDate", DbType.DateTime, value, "<=", "Estimated Arrival Date <= " & value.ToShortDateString, GetToParameterName("EstimatedArrivalDate"))
      End Set
    End Property
    ''' <summary>
    ''' A custom filter that is not tied to a view column. The getter returns 0 when nothing is
    ''' stored.
    ''' </summary>
    Public Property ReportByCriteria As Integer
      Get
        Return GetCustomFilterValue("ReportByCriteria", 0)
      End Get
      Set(value As Integer)
        ' Assigning 0 returns without calling SetCustomFilter, so a value stored earlier is left
        ' unchanged instead of being reset.
        If value = 0 Then Exit Property
        SetCustomFilter("ReportByCriteria", value, "Report By Criteria")
      End Set
    End Property
    ''' <summary>
    ''' TransportCost is a Decimal filter; for example, SetTransportCost(100D, "100.00", "&lt;")
    ''' records "Transport Cost&lt; 100.00".
    ''' </summary>
    Public Sub SetTransportCost(value As Decimal, description As String, Optional arithOperator As String = "=")
      SetFilter(Me.ViewTableName, "TransportCost", DbType.Decimal, value, arithOperator,
       "Transport Cost" & arithOperator & " " & description, "TransportCost")
    End Sub
    Public Property TransportCost(Optional arithOperator As String = "=") As Decimal
      Get
        Return GetFilterValue(Me.ViewTableName, "TransportCost", 0D)
      End Get
      Set(value As Decimal)
        SetFilter(Me.ViewTableName, "TransportCost", DbType.Decimal, value, arithOperator,
         "Transport Cost " & arithOperator & " " & Convert.ToString(value), "TransportCost")
      End Set
    End Property
    ''' <summary>
    ''' PackDate repeats the EstimatedArrivalDate pattern: a single value, a dynamic parameter and a
    ''' from/to range on the same field.
    ''' </summary>
    Public Sub SetPackDate(value As Date, description As String, Optional arithOperator As String = "=")
      SetFilter(Me.ViewTableName, "PackDate", DbType.DateTime, value, arithOperator,
        "Pack Date" & arithOperator & " " & description, "PackDate")
    End Sub
    Public Property PackDate(Optional arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Me.ViewTableName, "PackDate", Date.MinValue)
      End Get
      Set(value As Date)
        SetFilter(Me.ViewTableName, "PackDate", DbType.DateTime, value, arithOperator,
         "Pack Date " & arithOperator & " " & Convert.ToString(value), "PackDate")
      End Set
    End Property
    Public Function HasDynamicPackDate() As Boolean
      Return HasDynamicParameter(Me.ViewTableName, "PackDate")
    End Function
    ''' <summary>
    ''' Returns an empty string when no dynamic PackDate parameter exists, in the same way as the
    ''' EstimatedArrivalDate version.
    ''' </summary>
    Public Property PackDateDynamicParameterTypeID() As String
      Get
        Dim fld As DynamicFilterParameter = GetDynamicFilterParameter(Me.ViewTableName, "PackDate")
        If fld Is Nothing Then
          Return String.Empty
        Else
          Return fld.DynamicParameterTypeID
        End If
      End Get
      Set(value As String)
        SetDynamicFilter(Me.ViewTableName, "PackDate", DbType.DateTime, value, "PackDate")
      End Set
    End Property
    ''' <summary>
    ''' The two range descriptions use the label "Pack Date" and ToShortDateString, so the text
    ''' depends on the current culture.
    ''' </summary>
    Public Sub SetPackDateDateRange(fromDate As Date, toDate As Date)
      SetDateRange(Me.ViewTableName, "PackDate", fromDate, toDate, "Pack Date >= " & fromDate.ToShortDateString, "Pack Date <= " & toDate.ToShortDateString)
    End Sub
    ''' <summary>
    ''' The lower bound is kept under the from-parameter name, and its default is EmptyDateValue
    ''' rather than Date.MinValue.
    ''' </summary>
    Public Property FromPackDate() As Date
      Get
        Return GetFilterValue(Me.ViewTableName, "PackDate", GetFromParameterName("PackDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
      End Get
      Set(value As Date)
        SetFilter(Me.ViewTableName, "PackDate", DbType.DateTime, value, ">=", "Pack Date >= " & value.ToShortDateString, GetFromParameterName("PackDate"))
      End Set
    End Property
    ''' <summary>
    ''' The upper bound is stored with the fixed operator "&lt;=" under the to-parameter name.
    ''' </summary>
    Public Property ToPackDate() As Date
      Get
        Return GetFilterValue(Me.ViewTableName, "PackDate", GetToParameterName("PackDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
      End Get
      Set(value As Date)
        SetFilter(Me.ViewTableName, "PackDate", DbType.DateTime, value, "<=", "Pack Date <= " & value.ToShortDateString, GetToParameterName("PackDate"))
      End Set
    End Property
    ''' <summary>
    ''' The field and parameter name is spelled ProductGroupID with a capital D, and every
    ''' ProductGroup member repeats that spelling, so changing it in one place only would make a
    ''' read miss a stored value.
    ''' </summary>
    Public Sub SetProductGroupId(value As Integer, description As String, Optional arithOperator As String = "=")
      SetFilter(Me.ViewTableName, "ProductGroupID", DbType.Int32, value, arithOperator,
       "Product Group" & arithOperator & " " & description, "ProductGroupID")
    End Sub
    Public Property ProductGroupId(Optional arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Me.ViewTableName, "ProductGroupID", 0)
      End Get
      Set(value As Integer)
        SetFilter(Me.ViewTableName, "ProductGroupID", DbType.Int32, value, arithOperator,
         "Product Group " & arithOperator & " " & Convert.ToString(value), "ProductGroupID")
      End Set
    End Property
    ''' <summary>
    ''' Reads back the ProductGroupID parameter in the same way as ProductIds: returns an empty
    ''' list, a copy of a stored list, or a single value wrapped as one item.
    ''' </summary>
    Public Property ProductGroupIds() As List(Of Object)
      Get
        Dim fp As FilterParameter = GetFilterParameter(Me.ViewTableName, "ProductGroupID")
        If fp Is Nothing Then Return New List(Of Object)
        Dim ids As New List(Of Object)
        If TypeOf fp.FieldValue Is IList Then
          For Each id In CType(fp.FieldValue, IList)
            ids.Add(id)
          Next
        Else
          ids.Add(fp.FieldValue)
        End If
        Return ids
      End Get
      Set(value As List(Of Object))
        SetFilter(Me.ViewTableName, "ProductGroupID", DbType.Int32, value, "=")
      End Set
    End Property
    ''' <summary>
    ''' With codes {"G1", "G2"} the description becomes "Product Group = (G1, G2)". Missing or empty
    ''' codes leave the description empty.
    ''' </summary>
    Public Sub SetProductGroupIds(values As List(Of Object), codes As List(Of Object))
      Dim description As String
      If codes IsNot Nothing Then
        description = String.Join(", ", codes)
        If Len(description) > 0 Then description = "Product Group = (" & description & ")"
      Else
        description = String.Empty
      End If
      SetFilter(Me.ViewTableName, "ProductGroupID", DbType.Int32, values, "=", description, "ProductGroupID")
    End Sub
    ''' <summary>
    ''' Product group code text is filtered as AnsiString, with the label "Product Group Code".
    ''' </summary>
    Public Sub SetProductGroupCode(value As String, description As String, Optional arithOperator As String = "=")
      SetFilter(Me.ViewTableName, "ProductGroupCode", DbType.AnsiString, value, arithOperator,
       "Product Group Code" & arithOperator & " " & description, "ProductGroupCode")
    End Sub
    Public Property ProductGroupCode(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Me.ViewTableName, "ProductGroupCode", String.Empty)
      End Get
      Set(value As String)
        SetFilter(Me.ViewTableName, "ProductGroupCode", DbType.AnsiString, value, arithOperator,
         "Product Group Code " & arithOperator & " " & Convert.ToString(value), "ProductGroupCode")
      End Set
    End Property
    ''' <summary>
    ''' Stores the description filter on ProductGroupDescription. The caller's description text
    ''' appears after the operator.
    ''' </summary>
    Public Sub SetProductGroupDescription(value As String, description As String, Optional arithOperator As String = "=")
      SetFilter(Me.ViewTableName, "ProductGroupDescription", DbType.AnsiString, value, arithOperator,
       "Product Group Description" & arithOperator & " " & description, "ProductGroupDescription")
    End Sub
    Public Property ProductGroupDescription(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Me.ViewTableName, "ProductGroupDescription", String.Empty)
      End Get
      Set(value As String)
        SetFilter(Me.ViewTableName, "ProductGroupDescription", DbType.AnsiString, value, arithOperator,
         "Product Group Description " & arithOperator & " " & Convert.ToString(value), "ProductGroupDescription")
      End Set
    End Property
    ''' <summary>
    ''' PackPaymentRunId follows the Int32 id pattern, with the label "Pack Payment Run" and a
    ''' default of 0.
    ''' </summary>
    Public Sub SetPackPaymentRunId(value As Integer, description As String, Optional arithOperator As String = "=")
      SetFilter(Me.ViewTableName, "PackPaymentRunId", DbType.Int32, value, arithOperator,
       "Pack Payment Run" & arithOperator & " " & description, "PackPaymentRunId")
    End Sub
    Public Property PackPaymentRunId(Optional arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Me.ViewTableName, "PackPaymentRunId", 0)
      End Get
      Set(value As Integer)
        SetFilter(Me.ViewTableName, "PackPaymentRunId", DbType.Int32, value, arithOperator,
         "Pack Payment Run " & arithOperator & " " & Convert.ToString(value), "PackPaymentRunId")
      End Set
    End Property
    ''' <summary>
    ''' Returns stored payment run ids as a list, wraps a single stored id as one item, and returns
    ''' an empty list when none is stored.
    ''' </summary>
    Public Property PackPaymentRunIds() As List(Of Object)
      Get
        Dim fp As FilterParameter = GetFilterParameter(Me.ViewTableName, "PackPaymentRunId")
        If fp Is Nothing Then Return New List(Of Object)
        Dim ids As New List(Of Object)
        If TypeOf fp.FieldValue Is IList Then
          For Each id In CType(fp.FieldValue, IList)
            ids.Add(id)
          Next
        Else
          ids.Add(fp.FieldValue)
        End If
        Return ids
      End Get
      Set(value As List(Of Object))
        SetFilter(Me.ViewTableName, "PackPaymentRunId", DbType.Int32, value, "=")
      End Set
    End Property
    ''' <summary>
    ''' Codes {"R1"} give the description "Pack Payment Run = (R1)". The operator is fixed at "="
    ''' for the list.
    ''' </summary>
    Public Sub SetPackPaymentRunIds(values As List(Of Object), codes As List(Of Object))
      Dim description As String
      If codes IsNot Nothing Then
        description = String.Join(", ", codes)
        If Len(description) > 0 Then description = "Pack Payment Run = (" & description & ")"
      Else
        description = String.Empty
      End If
      SetFilter(Me.ViewTableName, "PackPaymentRunId", DbType.Int32, values, "=", description, "PackPaymentRunId")
    End Sub
  End Class
End Class
