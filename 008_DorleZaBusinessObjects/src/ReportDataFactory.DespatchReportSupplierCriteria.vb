' Builds the filter criteria for a despatch report by reading and writing named filter parameters
' on the nested DespatchReportCriteriaArguments class, which inherits FilterArguments. Every
' member works through the inherited GetFilterParameter and SetFilter, keyed by ViewTableName plus
' a field name, so that keyed parameter store is the only state the members share. Each field has
' a Set method that takes a caller-supplied description, and a parameterized property whose setter
' builds the description from the value itself. Getters fall back to an empty string, zero or an
' empty list when no parameter is stored. Id fields also have a list property and list setter that
' use the same key as the single-value form, and two read-only properties fetch combo-box tables
' through mSysArgs.
Imports Torvovia.Core

Partial Public Class ReportDataFactory
  Implements IReportDataFactory

  Partial Public Class DespatchReportCriteriaArguments
    Inherits FilterArguments

    ''' <summary>
    ''' Reads and writes the same "MarketerId" filter parameter as SetMarketerIds, so whichever of
    ''' the two was assigned last is what this getter reports.
    ''' </summary>
    Public Property MarketerIds As List(Of Object)
      Get
        Dim values As List(Of Object)
        ' The lookup key is the view table name plus the column name, and every MarketerId member
        ' uses this exact pair.
        Dim parameter As FilterParameter = GetFilterParameter(ViewTableName, "MarketerId")
        ' With no MarketerId filter stored, callers get a new empty list rather than Nothing, so
        ' they can always iterate the result.
        If parameter Is Nothing Then
          values = New List(Of Object)
          Return values
        End If

        Dim _Result As New List(Of Object)
        ' A stored list is copied item by item into a new list, while a single stored value is
        ' wrapped as one item; for example a FieldValue of 7 yields {7}, and a FieldValue of {3,
        ' 5} yields {3, 5}.
        If TypeOf parameter.FieldValue Is IList Then
          For Each _Value In DirectCast(parameter.FieldValue, IList)
            Dim item As Object = _Value
            _Result.Add(item)
          Next
        Else
          _Result.Add(parameter.FieldValue)
        End If
        values = _Result
        Return values
      End Get
      Set(value As List(Of Object))
        ' The whole list is stored with an "=" operator, and no display description or seventh
        ' argument is passed, unlike SetMarketerIds.
        SetFilter(ViewTableName, "MarketerId", DbType.Int32, value, "=")
      End Set
    End Property

    ''' <summary>
    ''' Stores a list of marketer ids as one "=" filter; codes is used only to build the
    ''' human-readable description and is never stored as a filter value.
    ''' </summary>
    Public Sub SetMarketerIds(values As Generic.List(Of Object), codes As Generic.List(Of Object))
      Dim description As String
      ' A Nothing codes list gives an empty description, and the ids are still stored as the
      ' filter.
      If codes Is Nothing Then
        description = String.Empty
      Else
        ' For codes {"A", "B"} the join gives "A, B" and the description becomes "Marketer = (A,
        ' B)"; an empty codes list joins to an empty string, so the label prefix is skipped.
        description = String.Join(", ", codes)
        If Len(description) > 0 Then description = "Marketer" & " = (" & description & ")"
      End If
      ' The seventh argument repeats the field name, as every Set method in this class does,
      ' except SetOrderSupplierModule.
      SetFilter(ViewTableName, "MarketerId", DbType.Int32, values, "=", description, "MarketerId")
    End Sub

    ''' <summary>
    ''' The stored description is label, operator, a space, then the caller's description, with no
    ''' space before the operator; for example operator "&lt;&gt;" and description "Acme" give
    ''' "Marketer Description&lt;&gt; Acme".
    ''' </summary>
    Public Sub SetMarketerDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "MarketerDescription", DbType.AnsiString, value, arithOperator, "Marketer Description" & arithOperator & " " & description, "MarketerDescription")
    End Sub

    ''' <summary>
    ''' The optional arithOperator is read only by the setter, so it is called as
    ''' MarketerDescription("&gt;=") = "X"; the getter returns the stored value whatever operator is
    ''' passed.
    ''' </summary>
    Public Property MarketerDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Dim parameter As FilterParameter = GetFilterParameter(ViewTableName, "MarketerDescription")
        ' An unset filter reads as an empty string, so a caller cannot tell it apart from a filter
        ' stored with an empty value.
        If parameter Is Nothing Then Return String.Empty
        Return parameter.FieldValue
      End Get
      Set(value As String)
        ' Unlike SetMarketerDescription, the description here is built from the value itself; a
        ' Nothing value adds no text after the space, because VB concatenation treats Nothing as
        ' an empty string.
        SetFilter(ViewTableName, "MarketerDescription", DbType.String, value, arithOperator, "Marketer Description" & arithOperator & " " & Convert.ToString(value))
      End Set
    End Property

    ''' <summary>
    ''' The caller's description, not the code, appears in the display text; for example value "M01"
    ''' with description "North" filters on "M01" but shows "Marketer Code= North".
    ''' </summary>
    Public Sub SetMarketerCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "MarketerCode", DbType.AnsiString, value, arithOperator, "Marketer Code" & arithOperator & " " & description, "MarketerCode")
    End Sub

    Public Property MarketerCode(Optional ByVal arithOperator As String = "=") As String
      Get
        ' Returns whatever object SetFilter stored for this key, converted to String on return.
        Dim parameter As FilterParameter = GetFilterParameter(ViewTableName, "MarketerCode")
        If parameter Is Nothing Then Return String.Empty
        Return parameter.FieldValue
      End Get
      Set(value As String)
        ' Here the display text shows the raw code, for example "Marketer Code= M01".
        SetFilter(ViewTableName, "MarketerCode", DbType.String, value, arithOperator, "Marketer Code" & arithOperator & " " & Convert.ToString(value))
      End Set
    End Property

    ''' <summary>
    ''' Follows the same pattern as SetMarketerCode, passing the value for filtering and the
    ''' description for display.
    ''' </summary>
    Public Sub SetTraderCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "TraderCode", DbType.AnsiString, value, arithOperator, "Trader Code" & arithOperator & " " & description, "TraderCode")
    End Sub

    Public Property TraderCode(Optional ByVal arithOperator As String = "=") As String
      Get
        ' An unset TraderCode reads as an empty string.
        Dim parameter As FilterParameter = GetFilterParameter(ViewTableName, "TraderCode")
        If parameter Is Nothing Then Return String.Empty
        Return parameter.FieldValue
      End Get
      Set(value As String)
        SetFilter(ViewTableName, "TraderCode", DbType.String, value, arithOperator, "Trader Code" & arithOperator & " " & Convert.ToString(value))
      End Set
    End Property

    ''' <summary>
    ''' Trader description filter, where the operator allows comparisons such as "&lt;&gt;" as well
    ''' as the default "=".
    ''' </summary>
    Public Sub SetTraderDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "TraderDescription", DbType.AnsiString, value, arithOperator, "Trader Description" & arithOperator & " " & description, "TraderDescription")
    End Sub

    Public Property TraderDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        ' Reads back the stored TraderDescription value, or an empty string when none is stored.
        Dim parameter As FilterParameter = GetFilterParameter(ViewTableName, "TraderDescription")
        If parameter Is Nothing Then Return String.Empty
        Return parameter.FieldValue
      End Get
      Set(value As String)
        SetFilter(ViewTableName, "TraderDescription", DbType.String, value, arithOperator, "Trader Description" & arithOperator & " " & Convert.ToString(value))
      End Set
    End Property

    ''' <summary>
    ''' Sets the Docket2 filter with the caller's display description.
    ''' </summary>
    Public Sub SetDocket2(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "Docket2", DbType.AnsiString, value, arithOperator, "Docket 2" & arithOperator & " " & description, "Docket2")
    End Sub

    Public Property Docket2(Optional ByVal arithOperator As String = "=") As String
      Get
        ' Docket2 and Docket3 are separate keys, so setting one leaves the other untouched.
        Dim parameter As FilterParameter = GetFilterParameter(ViewTableName, "Docket2")
        If parameter Is Nothing Then Return String.Empty
        Return parameter.FieldValue
      End Get
      Set(value As String)
        SetFilter(ViewTableName, "Docket2", DbType.String, value, arithOperator, "Docket 2" & arithOperator & " " & Convert.ToString(value))
      End Set
    End Property

    ''' <summary>
    ''' Sets the Docket3 filter with the caller's display description.
    ''' </summary>
    Public Sub SetDocket3(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "Docket3", DbType.AnsiString, value, arithOperator, "Docket 3" & arithOperator & " " & description, "Docket3")
    End Sub

    Public Property Docket3(Optional ByVal arithOperator As String = "=") As String
      Get
        Dim parameter As FilterParameter = GetFilterParameter(ViewTableName, "Docket3")
        If parameter Is Nothing Then Return String.Empty
        Return parameter.FieldValue
      End Get
      Set(value As String)
        SetFilter(ViewTableName, "Docket3", DbType.String, value, arithOperator, "Docket 3" & arithOperator & " " & Convert.ToString(value))
      End Set
    End Property

    ''' <summary>
    ''' Container depot filter; the value and the display description are independent of each other.
    ''' </summary>
    Public Sub SetContainerDepot(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "ContainerDepot", DbType.AnsiString, value, arithOperator, "Container Depot" & arithOperator & " " & description, "ContainerDepot")
    End Sub

    Public Property ContainerDepot(Optional ByVal arithOperator As String = "=") As String
      Get
        ' Reads the ContainerDepot key, returning an empty string when none is stored.
        Dim parameter As FilterParameter = GetFilterParameter(ViewTableName, "ContainerDepot")
        If parameter Is Nothing Then Return String.Empty
        Return parameter.FieldValue
      End Get
      Set(value As String)
        SetFilter(ViewTableName, "ContainerDepot", DbType.String, value, arithOperator, "Container Depot" & arithOperator & " " & Convert.ToString(value))
      End Set
    End Property

    ''' <summary>
    ''' Pack type code filter; the code and the shown description may differ.
    ''' </summary>
    Public Sub SetPackTypeCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "PackTypeCode", DbType.AnsiString, value, arithOperator, "Pack Type Code" & arithOperator & " " & description, "PackTypeCode")
    End Sub

    Public Property PackTypeCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Dim parameter As FilterParameter = GetFilterParameter(ViewTableName, "PackTypeCode")
        If parameter Is Nothing Then Return String.Empty
        Return parameter.FieldValue
      End Get
      Set(value As String)
        SetFilter(ViewTableName, "PackTypeCode", DbType.String, value, arithOperator, "Pack Type Code" & arithOperator & " " & Convert.ToString(value))
      End Set
    End Property

    ''' <summary>
    ''' Filters on the pack type description text itself, under a key separate from PackTypeCode.
    ''' </summary>
    Public Sub SetPackTypeDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "PackTypeDescription", DbType.AnsiString, value, arithOperator, "Pack Type Description" & arithOperator & " " & description, "PackTypeDescription")
    End Sub

    Public Property PackTypeDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Dim parameter As FilterParameter = GetFilterParameter(ViewTableName, "PackTypeDescription")
        If parameter Is Nothing Then Return String.Empty
        Return parameter.FieldValue
      End Get
      Set(value As String)
        SetFilter(ViewTableName, "PackTypeDescription", DbType.String, value, arithOperator, "Pack Type Description" & arithOperator & " " & Convert.ToString(value))
      End Set
    End Property

    ''' <summary>
    ''' The freight customer number is filtered as text, not as a number, so comparison operators
    ''' act on the string value.
    ''' </summary>
    Public Sub SetFreightCustomerNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "FreightCustomerNumber", DbType.AnsiString, value, arithOperator, "Freight Customer Number" & arithOperator & " " & description, "FreightCustomerNumber")
    End Sub

    Public Property FreightCustomerNumber(Optional ByVal arithOperator As String = "=") As String
      Get
        ' Returns the stored number text, or an empty string when none is stored.
        Dim parameter As FilterParameter = GetFilterParameter(ViewTableName, "FreightCustomerNumber")
        If parameter Is Nothing Then Return String.Empty
        Return parameter.FieldValue
      End Get
      Set(value As String)
        SetFilter(ViewTableName, "FreightCustomerNumber", DbType.String, value, arithOperator, "Freight Customer Number" & arithOperator & " " & Convert.ToString(value))
      End Set
    End Property

    ''' <summary>
    ''' Decimal filter, where the operator is usually a comparison; for example value 12.5 with
    ''' "&gt;" and description "12.50" stores 12.5 and shows "Price&gt; 12.50".
    ''' </summary>
    Public Sub SetPrice(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "Price", DbType.Decimal, value, arithOperator, "Price" & arithOperator & " " & description, "Price")
    End Sub

    Public Property Price(Optional ByVal arithOperator As String = "=") As Decimal
      Get
        Dim parameter As FilterParameter = GetFilterParameter(ViewTableName, "Price")
        ' Returns Decimal.Zero when no price filter exists, so an unset filter reads the same as a
        ' filter on 0.
        If parameter Is Nothing Then Return Decimal.Zero
        Return parameter.FieldValue
      End Get
      Set(value As Decimal)
        ' Convert.ToString formats the decimal in the current culture, so the displayed text may
        ' use a comma as the decimal separator.
        SetFilter(ViewTableName, "Price", DbType.Decimal, value, arithOperator, "Price" & arithOperator & " " & Convert.ToString(value))
      End Set
    End Property

    ''' <summary>
    ''' Filters on the price in the default currency, under a key kept apart from Price.
    ''' </summary>
    Public Sub SetPriceDefaultCurrency(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "PriceDefaultCurrency", DbType.Decimal, value, arithOperator, "Price Default Currency" & arithOperator & " " & description, "PriceDefaultCurrency")
    End Sub

    Public Property PriceDefaultCurrency(Optional ByVal arithOperator As String = "=") As Decimal
      Get
        Dim parameter As FilterParameter = GetFilterParameter(ViewTableName, "PriceDefaultCurrency")
        ' An unset PriceDefaultCurrency filter also reads as zero.
        If parameter Is Nothing Then Return Decimal.Zero
        Return parameter.FieldValue
      End Get
      Set(value As Decimal)
        SetFilter(ViewTableName, "PriceDefaultCurrency", DbType.Decimal, value, arithOperator, "Price Default Currency" & arithOperator & " " & Convert.ToString(value))
      End Set
    End Property

    ''' <summary>
    ''' Single-id form, sharing the "OrderlineFacilityId" key with OrderlineFacilityIds and
    ''' SetOrderlineFacilityIds, so the last one called wins.
    ''' </summary>
    Public Sub SetOrderlineFacilityId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "OrderlineFacilityId", DbType.Int32, value, arithOperator, "Orderline Facility" & arithOperator & " " & description, "OrderlineFacilityId")
    End Sub

    Public Property OrderlineFacilityId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Dim parameter As FilterParameter = GetFilterParameter(ViewTableName, "OrderlineFacilityId")
        ' A missing filter reads as 0.
        If parameter Is Nothing Then Return 0
        Return parameter.FieldValue
      End Get
      Set(value As Integer)
        SetFilter(ViewTableName, "OrderlineFacilityId", DbType.Int32, value, arithOperator, "Orderline Facility" & arithOperator & " " & Convert.ToString(value))
      End Set
    End Property

    ''' <summary>
    ''' List form of the OrderlineFacilityId filter; when the single-id setter stored a scalar, this
    ''' getter returns it as a one-item list.
    ''' </summary>
    Public Property OrderlineFacilityIds As List(Of Object)
      Get
        Dim values As List(Of Object)
        Dim parameter As FilterParameter = GetFilterParameter(ViewTableName, "OrderlineFacilityId")
        If parameter Is Nothing Then
          values = New List(Of Object)
          Return values
        End If

        Dim _Result As New List(Of Object)
        ' The same scalar-or-list handling as MarketerIds, applied to the facility id key.
        If TypeOf parameter.FieldValue Is IList Then
          For Each _Value In DirectCast(parameter.FieldValue, IList)
            Dim item As Object = _Value
            _Result.Add(item)
          Next
        Else
          _Result.Add(parameter.FieldValue)
        End If
        values = _Result
        Return values
      End Get
      Set(value As List(Of Object))
        ' Replaces the facility filter with the given list using "=", with no description.
        SetFilter(ViewTableName, "OrderlineFacilityId", DbType.Int32, value, "=")
      End Set
    End Property

    ''' <summary>
    ''' Description becomes, for example, "Orderline Facility = (F1, F2)" for codes {"F1", "F2"},
    ''' and stays empty when codes is Nothing or joins to nothing.
    ''' </summary>
    Public Sub SetOrderlineFacilityIds(values As Generic.List(Of Object), codes As Generic.List(Of Object))
      Dim description As String
      If codes Is Nothing Then
        description = String.Empty
      Else
        description = String.Join(", ", codes)
        If Len(description) > 0 Then description = "Orderline Facility" & " = (" & description & ")"
      End If
      SetFilter(ViewTableName, "OrderlineFacilityId", DbType.Int32, values, "=", description, "OrderlineFacilityId")
    End Sub

    ''' <summary>
    ''' Filters on the facility code text, under a key separate from the id filters above.
    ''' </summary>
    Public Sub SetOrderlineFacilityCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "OrderlineFacilityCode", DbType.AnsiString, value, arithOperator, "Orderline Facility Code" & arithOperator & " " & description, "OrderlineFacilityCode")
    End Sub

    Public Property OrderlineFacilityCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Dim parameter As FilterParameter = GetFilterParameter(ViewTableName, "OrderlineFacilityCode")
        If parameter Is Nothing Then Return String.Empty
        Return parameter.FieldValue
      End Get
      Set(value As String)
        SetFilter(ViewTableName, "OrderlineFacilityCode", DbType.String, value, arithOperator, "Orderline Facility Code" & arithOperator & " " & Convert.ToString(value))
      End Set
    End Property

    ''' <summary>
    ''' Filters on the facility description text, using the caller's display text.
    ''' </summary>
    Public Sub SetOrderlineFacilityDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "OrderlineFacilityDescription", DbType.AnsiString, value, arithOperator, "Orderline Facility Description" & arithOperator & " " & description, "OrderlineFacilityDescription")
    End Sub

    Public Property OrderlineFacilityDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Dim parameter As FilterParameter = GetFilterParameter(ViewTableName, "OrderlineFacilityDescription")
        If parameter Is Nothing Then Return String.Empty
        Return parameter.FieldValue
      End Get
      Set(value As String)
        SetFilter(ViewTableName, "OrderlineFacilityDescription", DbType.String, value, arithOperator, "Orderline Facility Description" & arithOperator & " " & Convert.ToString(value))
      End Set
    End Property

    ''' <summary>
    ''' Unit price decimal filter, separate from Price; for example 4 with "&lt;=" and description
    ''' "4.00" shows "Unit Price&lt;= 4.00".
    ''' </summary>
    Public Sub SetUnitPrice(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "UnitPrice", DbType.Decimal, value, arithOperator, "Unit Price" & arithOperator & " " & description, "UnitPrice")
    End Sub

    Public Property UnitPrice(Optional ByVal arithOperator As String = "=") As Decimal
      Get
        Dim parameter As FilterParameter = GetFilterParameter(ViewTableName, "UnitPrice")
        ' Reads as Decimal.Zero when no unit price filter is stored.
        If parameter Is Nothing Then Return Decimal.Zero
        Return parameter.FieldValue
      End Get
      Set(value As Decimal)
        SetFilter(ViewTableName, "UnitPrice", DbType.Decimal, value, arithOperator, "Unit Price" & arithOperator & " " & Convert.ToString(value))
      End Set
    End Property

    ''' <summary>
    ''' Supplier description text filter.
    ''' </summary>
    Public Sub SetSupplierDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "SupplierDescription", DbType.AnsiString, value, arithOperator, "Supplier Description" & arithOperator & " " & description, "SupplierDescription")
    End Sub

    Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Dim parameter As FilterParameter = GetFilterParameter(ViewTableName, "SupplierDescription")
        If parameter Is Nothing Then Return String.Empty
        Return parameter.FieldValue
      End Get
      Set(value As String)
        SetFilter(ViewTableName, "SupplierDescription", DbType.String, value, arithOperator, "Supplier Description" & arithOperator & " " & Convert.ToString(value))
      End Set
    End Property

    ''' <summary>
    ''' Supplier code filter, where the caller supplies the label shown in the description.
    ''' </summary>
    Public Sub SetSupplierCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "SupplierCode", DbType.AnsiString, value, arithOperator, "Supplier Code" & arithOperator & " " & description, "SupplierCode")
    End Sub

    Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Dim parameter As FilterParameter = GetFilterParameter(ViewTableName, "SupplierCode")
        If parameter Is Nothing Then Return String.Empty
        Return parameter.FieldValue
      End Get
      Set(value As String)
        SetFilter(ViewTableName, "SupplierCode", DbType.String, value, arithOperator, "Supplier Code" & arithOperator & " " & Convert.ToString(value))
      End Set
    End Property

    ''' <summary>
    ''' Filters on the supplier module description text, independent of SupplierModuleId.
    ''' </summary>
    Public Sub SetSupplierModuleDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "SupplierModuleDescription", DbType.AnsiString, value, arithOperator, "Supplier Module Description" & arithOperator & " " & description, "SupplierModuleDescription")
    End Sub

    Public Property SupplierModuleDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Dim parameter As FilterParameter = GetFilterParameter(ViewTableName, "SupplierModuleDescription")
        If parameter Is Nothing Then Return String.Empty
        Return parameter.FieldValue
      End Get
      Set(value As String)
        SetFilter(ViewTableName, "SupplierModuleDescription", DbType.String, value, arithOperator, "Supplier Module Description" & arithOperator & " " & Convert.ToString(value))
      End Set
    End Property

    ''' <summary>
    ''' Filters on the supplier module code text, independent of SupplierModuleId.
    ''' </summary>
    Public Sub SetSupplierModuleCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "SupplierModuleCode", DbType.AnsiString, value, arithOperator, "Supplier Module Code" & arithOperator & " " & description, "SupplierModuleCode")
    End Sub

    Public Property SupplierModuleCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Dim parameter As FilterParameter = GetFilterParameter(ViewTableName, "SupplierModuleCode")
        If parameter Is Nothing Then Return String.Empty
        Return parameter.FieldValue
      End Get
      Set(value As String)
        SetFilter(ViewTableName, "SupplierModuleCode", DbType.String, value, arithOperator, "Supplier Module Code" & arithOperator & " " & Convert.ToString(value))
      End Set
    End Property

    ''' <summary>
    ''' Planting code text filter, under a key separate from DestinationPlantingId.
    ''' </summary>
    Public Sub SetPlantingCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "PlantingCode", DbType.AnsiString, value, arithOperator, "Planting Code" & arithOperator & " " & description, "PlantingCode")
    End Sub

    Public Property PlantingCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Dim parameter As FilterParameter = GetFilterParameter(ViewTableName, "PlantingCode")
        If parameter Is Nothing Then Return String.Empty
        Return parameter.FieldValue
      End Get
      Set(value As String)
        SetFilter(ViewTableName, "PlantingCode", DbType.String, value, arithOperator, "Planting Code" & arithOperator & " " & Convert.ToString(value))
      End Set
    End Property

    ''' <summary>
    ''' Single supplier module id, stored under the same key that SupplierModuleIds reads and
    ''' writes.
    ''' </summary>
    Public Sub SetSupplierModuleId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "SupplierModuleId", DbType.Int32, value, arithOperator, "Supplier Module" & arithOperator & " " & description, "SupplierModuleId")
    End Sub

    Public Property SupplierModuleId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Dim parameter As FilterParameter = GetFilterParameter(ViewTableName, "SupplierModuleId")
        ' Reads as 0 when no module filter is stored.
        If parameter Is Nothing Then Return 0
        Return parameter.FieldValue
      End Get
      Set(value As Integer)
        SetFilter(ViewTableName, "SupplierModuleId", DbType.Int32, value, arithOperator, "Supplier Module" & arithOperator & " " & Convert.ToString(value))
      End Set
    End Property

    ''' <summary>
    ''' Supplies rows for a supplier module picker; each read runs a new fetch, so hold the table if
    ''' it is needed more than once.
    ''' </summary>
    Public ReadOnly Property SupplierModule_DataSource As DataTable
      Get
        ' Without system arguments no fetch is attempted, and callers receive Nothing rather than
        ' an empty table.
        If mSysArgs Is Nothing Then Return Nothing

        ' Get full list of data ...
        Dim _DataTable As DataTable = New SupplierModule(mSysArgs).FetchListForComboControl()

        Return _DataTable
      End Get
    End Property

    ''' <summary>
    ''' List view of the SupplierModuleId filter; a scalar stored by the single-id setter comes back
    ''' as one item.
    ''' </summary>
    Public Property SupplierModuleIds As List(Of Object)
      Get
        Dim values As List(Of Object)
        Dim parameter As FilterParameter = GetFilterParameter(ViewTableName, "SupplierModuleId")
        If parameter Is Nothing Then
          values = New List(Of Object)
          Return values
        End If

        Dim _Result As New List(Of Object)
        If TypeOf parameter.FieldValue Is IList Then
          For Each _Value In DirectCast(parameter.FieldValue, IList)
            Dim item As Object = _Value
            _Result.Add(item)
          Next
        Else
          _Result.Add(parameter.FieldValue)
        End If
        values = _Result
        Return values
      End Get
      Set(value As List(Of Object))
        ' Stores the list under the shared key with "=", and leaves the description empty.
        SetFilter(ViewTableName, "SupplierModuleId", DbType.Int32, value, "=")
      End Set
    End Property

    ''' <summary>
    ''' For codes {"SM1"} the description is "Supplier Module = (SM1)"; ids in values drive the
    ''' actual filter.
    ''' </summary>
    Public Sub SetSupplierModuleIds(values As Generic.List(Of Object), codes As Generic.List(Of Object))
      Dim description As String
      If codes Is Nothing Then
        description = String.Empty
      Else
        description = String.Join(", ", codes)
        If Len(description) > 0 Then description = "Supplier Module" & " = (" & description & ")"
      End If
      SetFilter(ViewTableName, "SupplierModuleId", DbType.Int32, values, "=", description, "SupplierModuleId")
    End Sub

    ''' <summary>
    ''' Destination planting id filter, sharing its key with DestinationPlantingIds.
    ''' </summary>
    Public Sub SetDestinationPlantingId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "DestinationPlantingId", DbType.Int32, value, arithOperator, "Destination Planting" & arithOperator & " " & description, "DestinationPlantingId")
    End Sub

    Public Property DestinationPlantingId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Dim parameter As FilterParameter = GetFilterParameter(ViewTableName, "DestinationPlantingId")
        ' Reads as 0 when no destination planting filter exists.
        If parameter Is Nothing Then Return 0
        Return parameter.FieldValue
      End Get
      Set(value As Integer)
        SetFilter(ViewTableName, "DestinationPlantingId", DbType.Int32, value, arithOperator, "Destination Planting" & arithOperator & " " & Convert.ToString(value))
      End Set
    End Property

    ''' <summary>
    ''' Feeds the destination planting picker through the planting list fetch, returning Nothing
    ''' when mSysArgs is unset.
    ''' </summary>
    Public ReadOnly Property DestinationPlanting_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then Return Nothing

        ' Get full list of data ...
        Dim _DataTable As DataTable = New Planting(mSysArgs).FetchListForComboControl()

        Return _DataTable
      End Get
    End Property

    ''' <summary>
    ''' Returns the destination planting filter as a list whether a single id or a list was stored.
    ''' </summary>
    Public Property DestinationPlantingIds As List(Of Object)
      Get
        Dim values As List(Of Object)
        Dim parameter As FilterParameter = GetFilterParameter(ViewTableName, "DestinationPlantingId")
        If parameter Is Nothing Then
          values = New List(Of Object)
          Return values
        End If

        Dim _Result As New List(Of Object)
        If TypeOf parameter.FieldValue Is IList Then
          For Each _Value In DirectCast(parameter.FieldValue, IList)
            Dim item As Object = _Value
            _Result.Add(item)
          Next
        Else
          _Result.Add(parameter.FieldValue)
        End If
        values = _Result
        Return values
      End Get
      Set(value As List(Of Object))
        SetFilter(ViewTableName, "DestinationPlantingId", DbType.Int32, value, "=")
      End Set
    End Property

    ''' <summary>
    ''' Builds "Destination Planting = (...)" from codes when any are given, then stores the ids
    ''' with "=".
    ''' </summary>
    Public Sub SetDestinationPlantingIds(values As Generic.List(Of Object), codes As Generic.List(Of Object))
      Dim description As String
      If codes Is Nothing Then
        description = String.Empty
      Else
        description = String.Join(", ", codes)
        If Len(description) > 0 Then description = "Destination Planting" & " = (" & description & ")"
      End If
      SetFilter(ViewTableName, "DestinationPlantingId", DbType.Int32, values, "=", description, "DestinationPlantingId")
    End Sub

    ''' <summary>
    ''' The key is the bracketed column name "[Order Supplier Module]", while the seventh argument
    ''' uses the plain name; the display label keeps its brackets and extra spaces as written.
    ''' </summary>
    Public Sub SetOrderSupplierModule(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "[Order Supplier Module]", DbType.AnsiString, value, arithOperator, "[ Order  Supplier  Module]" & arithOperator & " " & description, "OrderSupplierModule")
    End Sub

    Public Property OrderSupplierModule(Optional ByVal arithOperator As String = "=") As String
      Get
        ' The getter must use the same bracketed key as the setters, or it would not find the
        ' stored parameter.
        Dim parameter As FilterParameter = GetFilterParameter(ViewTableName, "[Order Supplier Module]")
        If parameter Is Nothing Then Return String.Empty
        Return parameter.FieldValue
      End Get
      Set(value As String)
        ' Builds the description from the value, behind the same bracketed label used by
        ' SetOrderSupplierModule.
        SetFilter(ViewTableName, "[Order Supplier Module]", DbType.String, value, arithOperator, "[ Order  Supplier  Module]" & arithOperator & " " & Convert.ToString(value))
      End Set
    End Property

  End Class

End Class
