' Holds the filter criteria for two reports as nested classes of the partial ReportDataFactory,
' each deriving from Torvovia.Core.FilterArguments. Each criterion is a pair. A setter hands a
' view name, column, DbType, value, comparison operator, readable description and parameter name
' to the inherited SetFilter. A getter reads the stored value back through GetFilterValue with a
' fallback of the property's type. Multi-select ID lists, a start date range with an optional
' dynamic parameter, and lookup tables for combo controls all work on that same inherited filter
' state. The lookup properties return Nothing until mSysArgs is assigned.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces

Partial Public Class ReportDataFactory
  Implements IReportDataFactory


#Region "Report CriteriaArguments"
  Partial Public Class InternalSalesReportCriteriaArguments
    Inherits Torvovia.Core.FilterArguments



    ''' <summary>
    ''' The optional arithOperator makes this a parameterized property. Assigning SupplierId("&gt;")
    ''' = 5 stores "&gt;" with the value 5 and the description "Supplier &gt; 5", while a plain
    ''' SupplierId = 5 uses "=". The column is the literal "SupplierId" and the parameter name is
    ''' FieldNames.SupplierId, which is the same text.
    ''' </summary>
    Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
      Set(ByVal value As Integer)
        SetFilter(ViewTableName,
                  "SupplierId",
                  DbType.Int32,
                  value,
                  arithOperator,
                  "Supplier " & arithOperator & " " & Convert.ToString(value),
                  FieldNames.SupplierId)
      End Set
      Get
        ' The getter ignores arithOperator, so SupplierId(">") reads the same value as SupplierId.
        ' The third argument, 0, is the fallback given to GetFilterValue, and a stored value of 0
        ' reads back identically.
        Return GetFilterValue(ViewTableName, "SupplierId", 0)
      End Get
    End Property

    ''' <summary>
    ''' Each read builds a new Supplier business object from mSysArgs and returns its
    ''' FetchListForComboControl table. Without mSysArgs it returns Nothing rather than throwing, so
    ''' bound controls must cope with a missing data source.
    ''' </summary>
    Public ReadOnly Property Supplier_DataSource() As DataTable
      Get
        If mSysArgs Is Nothing Then
          Return Nothing
        Else
          Return (New BusinessObjects.Supplier(mSysArgs)).FetchListForComboControl
        End If
      End Get
    End Property


    Public Property SupplierIds As List(Of Object)
      Get
        ' Nothing here means no supplier filter exists, and the getter then returns a new empty
        ' list rather than Nothing, so callers can loop over it without a null check.
        Dim fpFilterCriteria As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.SupplierId)
        If fpFilterCriteria Is Nothing Then Return New List(Of Object)
        Dim values As New List(Of Object)
        ' A multi-value filter holds an IList, and its items are copied into a new list, so adding
        ' or removing items on the result leaves the stored filter unchanged. A single stored
        ' value such as 7 comes back as the one-item list {7}.
        If TypeOf fpFilterCriteria.FieldValue Is IList Then
          For Each fpTemp In CType(fpFilterCriteria.FieldValue, IList)
            values.Add(fpTemp)
          Next
        Else
          values.Add(fpFilterCriteria.FieldValue)
        End If
        Return values
      End Get
      Set(value As List(Of Object))
        ' The setter passes only five arguments, with no description or parameter name.
        ' SetSupplierIds is the route that also records readable "Supplier = (...)" text.
        SetFilter(ViewTableName,
                  FieldNames.SupplierId,
                  DbType.Int32,
                  value,
                  "=")
      End Set
    End Property
    ''' <summary>
    ''' values holds the IDs that become the filter, and codes holds only the display codes for the
    ''' description. Nothing checks that the two lists match. With codes {"A1", "B2"} the
    ''' description becomes "Supplier = (A1, B2)".
    ''' </summary>
    Public Sub SetSupplierIds(values As List(Of Object), codes As List(Of Object))
      Dim desc As String
      If codes IsNot Nothing Then
        'build a string value of code previously saved as an array list
        desc = String.Join(", ", codes)
        ' An empty codes list joins to an empty string, so the description stays empty instead of
        ' becoming "Supplier = ()".
        If Len(desc) > 0 Then desc = "Supplier = (" & desc & ")"
      Else
        desc = String.Empty
      End If
      ' The whole values list is handed to SetFilter as one value, and the operator is fixed to
      ' "=" whatever the number of IDs.
      SetFilter(ViewTableName,
                FieldNames.SupplierId,
                DbType.Int32,
                values,
                "=",
                desc,
                FieldNames.SupplierId)

    End Sub
    ''' <summary>
    ''' The description comes from the caller instead of being formatted from the ID, so a lookup's
    ''' display text can be shown. With "&gt;" and "North" the text reads "Supplier Module&gt;
    ''' North", with no space before the operator.
    ''' </summary>
    Public Sub SetSupplierModuleId(value As Integer, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName,
                FieldNames.SupplierModuleId,
                DbType.Int32,
                value,
                arithOperator,
                "Supplier Module" & arithOperator & " " & description,
                FieldNames.SupplierModuleId)
    End Sub
    ''' <summary>
    ''' Same parameterized pattern as SupplierId, but FieldNames.SupplierModuleId is used for both
    ''' the column and the parameter name. Assigning 12 gives the description "Supplier Module =
    ''' 12".
    ''' </summary>
    Public Property SupplierModuleId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(ViewTableName, FieldNames.SupplierModuleId, 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(ViewTableName,
                  FieldNames.SupplierModuleId,
                  DbType.Int32,
                  value,
                  arithOperator,
                  "Supplier Module " & arithOperator & " " & Convert.ToString(value),
                  FieldNames.SupplierModuleId)
      End Set
    End Property

    ''' <summary>
    ''' Supplier module combo lookup, built from a new SupplierModule object on each read. It is
    ''' Nothing while mSysArgs is unset.
    ''' </summary>
    Public ReadOnly Property SupplierModule_DataSource() As DataTable
      Get
        If mSysArgs Is Nothing Then
          Return Nothing
        Else
          Return (New BusinessObjects.SupplierModule(mSysArgs)).FetchListForComboControl
        End If
      End Get
    End Property

    ''' <summary>
    ''' Behaves like SupplierIds. It returns an empty list when no filter exists, copies items out
    ''' of a stored IList, and wraps a single value as one item. Its setter records no description.
    ''' </summary>
    Public Property SupplierModuleIds As List(Of Object)
      Get
        Dim fpFilterCriteria As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.SupplierModuleId)
        If fpFilterCriteria Is Nothing Then Return New List(Of Object)
        Dim values As New List(Of Object)
        If TypeOf fpFilterCriteria.FieldValue Is IList Then
          For Each fpTemp In CType(fpFilterCriteria.FieldValue, IList)
            values.Add(fpTemp)
          Next
        Else
          values.Add(fpFilterCriteria.FieldValue)
        End If
        Return values
      End Get
      Set(value As List(Of Object))
        SetFilter(ViewTableName,
                  FieldNames.SupplierModuleId,
                  DbType.Int32,
                  value,
                  "=")
      End Set
    End Property
    ''' <summary>
    ''' Joins codes the same way as SetSupplierIds. Codes {"M1"} give "Supplier Module = (M1)",
    ''' while Nothing or an empty list leaves the description empty.
    ''' </summary>
    Public Sub SetSupplierModuleIds(values As List(Of Object), codes As List(Of Object))
      Dim desc As String
      If codes IsNot Nothing Then
        'build a string value of code previously saved as an array list
        desc = String.Join(", ", codes)
        If Len(desc) > 0 Then desc = "Supplier Module = (" & desc & ")"
      Else
        desc = String.Empty
      End If
      SetFilter(ViewTableName,
                FieldNames.SupplierModuleId,
                DbType.Int32,
                values,
                "=",
                desc,
                FieldNames.SupplierModuleId)

    End Sub
    Public Sub SetPackedOnId(value As Integer, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName,
                FieldNames.PackedOnID,
                DbType.Int32,
                value,
                arithOperator,
                "Packed On" & arithOperator & " " & description,
                FieldNames.PackedOnID)
    End Sub
    ''' <summary>
    ''' Integer ID form of the packed-on filter. It is separate from the string PackedOn property
    ''' further down, which targets the PackedOn column rather than PackedOnID.
    ''' </summary>
    Public Property PackedOnId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(ViewTableName, FieldNames.PackedOnID, 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(ViewTableName,
                  FieldNames.PackedOnID,
                  DbType.Int32,
                  value,
                  arithOperator,
                  "Packed On " & arithOperator & " " & Convert.ToString(value),
                  FieldNames.PackedOnID)
      End Set
    End Property

    ''' <summary>
    ''' Fills the packed-on combo from a new Packrun object's FetchListForComboControl table, or
    ''' returns Nothing while mSysArgs is unset.
    ''' </summary>
    Public ReadOnly Property PackedOn_DataSource() As DataTable
      Get
        If mSysArgs Is Nothing Then
          Return Nothing
        Else
          Return (New BusinessObjects.Packrun(mSysArgs)).FetchListForComboControl
        End If
      End Get
    End Property

    ''' <summary>
    ''' Reads the PackedOnID filter back as a list. As with SupplierIds, the result is a fresh copy
    ''' and never Nothing, and a lone value becomes a one-item list.
    ''' </summary>
    Public Property PackedOnIds As List(Of Object)
      Get
        Dim fpFilterCriteria As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.PackedOnID)
        If fpFilterCriteria Is Nothing Then Return New List(Of Object)
        Dim values As New List(Of Object)
        If TypeOf fpFilterCriteria.FieldValue Is IList Then
          For Each fpTemp In CType(fpFilterCriteria.FieldValue, IList)
            values.Add(fpTemp)
          Next
        Else
          values.Add(fpFilterCriteria.FieldValue)
        End If
        Return values
      End Get
      Set(value As List(Of Object))
        SetFilter(ViewTableName,
                  FieldNames.PackedOnID,
                  DbType.Int32,
                  value,
                  "=")
      End Set
    End Property
    ''' <summary>
    ''' Codes {"P1", "P2"} give "Packed On = (P1, P2)". The values list goes to SetFilter under
    ''' FieldNames.PackedOnID with a fixed "=".
    ''' </summary>
    Public Sub SetPackedOnIds(values As List(Of Object), codes As List(Of Object))
      Dim desc As String
      If codes IsNot Nothing Then
        'build a string value of code previously saved as an array list
        desc = String.Join(", ", codes)
        If Len(desc) > 0 Then desc = "Packed On = (" & desc & ")"
      Else
        desc = String.Empty
      End If
      SetFilter(ViewTableName,
                FieldNames.PackedOnID,
                DbType.Int32,
                values,
                "=",
                desc,
                FieldNames.PackedOnID)

    End Sub
    ''' <summary>
    ''' TippedOnID counterpart of SetPackedOnId. With "=" and the description "Bay 1" the text is
    ''' "Tipped On= Bay 1".
    ''' </summary>
    Public Sub SetTippedOnId(value As Integer, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName,
                FieldNames.TippedOnID,
                DbType.Int32,
                value,
                arithOperator,
                "Tipped On" & arithOperator & " " & description,
                FieldNames.TippedOnID)
    End Sub
    ''' <summary>
    ''' The getter ignores arithOperator, so TippedOnId("&lt;") returns the same stored value as
    ''' TippedOnId. Its fallback is 0.
    ''' </summary>
    Public Property TippedOnId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(ViewTableName, FieldNames.TippedOnID, 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(ViewTableName,
                  FieldNames.TippedOnID,
                  DbType.Int32,
                  value,
                  arithOperator,
                  "Tipped On " & arithOperator & " " & Convert.ToString(value),
                  FieldNames.TippedOnID)
      End Set
    End Property

    ''' <summary>
    ''' Builds from the same Packrun lookup as PackedOn_DataSource, so both combos list the same
    ''' rows. It is Nothing while mSysArgs is unset.
    ''' </summary>
    Public ReadOnly Property TippedOn_DataSource() As DataTable
      Get
        If mSysArgs Is Nothing Then
          Return Nothing
        Else
          Return (New BusinessObjects.Packrun(mSysArgs)).FetchListForComboControl
        End If
      End Get
    End Property

    ''' <summary>
    ''' List accessor for TippedOnID with the same shape as PackedOnIds: a new list on each call,
    ''' empty when nothing is stored.
    ''' </summary>
    Public Property TippedOnIds As List(Of Object)
      Get
        Dim fpFilterCriteria As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.TippedOnID)
        If fpFilterCriteria Is Nothing Then Return New List(Of Object)
        Dim values As New List(Of Object)
        If TypeOf fpFilterCriteria.FieldValue Is IList Then
          For Each fpTemp In CType(fpFilterCriteria.FieldValue, IList)
            values.Add(fpTemp)
          Next
        Else
          values.Add(fpFilterCriteria.FieldValue)
        End If
        Return values
      End Get
      Set(value As List(Of Object))
        SetFilter(ViewTableName,
                  FieldNames.TippedOnID,
                  DbType.Int32,
                  value,
                  "=")
      End Set
    End Property
    ''' <summary>
    ''' Builds "Tipped On = (...)" only when the codes join to a non-empty string. Otherwise the
    ''' filter is stored with an empty description.
    ''' </summary>
    Public Sub SetTippedOnIds(values As List(Of Object), codes As List(Of Object))
      Dim desc As String
      If codes IsNot Nothing Then
        'build a string value of code previously saved as an array list
        desc = String.Join(", ", codes)
        If Len(desc) > 0 Then desc = "Tipped On = (" & desc & ")"
      Else
        desc = String.Empty
      End If
      SetFilter(ViewTableName,
                FieldNames.TippedOnID,
                DbType.Int32,
                values,
                "=",
                desc,
                FieldNames.TippedOnID)

    End Sub
    ''' <summary>
    ''' DateTime filter with a caller-supplied description. Unlike the From/To properties, it stores
    ''' under the plain StartDateTime parameter name and accepts any operator.
    ''' </summary>
    Public Sub SetStartDateTime(value As DateTime, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName,
                FieldNames.StartDateTime,
                DbType.DateTime,
                value,
                arithOperator,
                "Start Date Time" & arithOperator & " " & description,
                FieldNames.StartDateTime)
    End Sub
    ''' <summary>
    ''' The setter formats the value with Convert.ToString, so its description includes the time of
    ''' day. The From/To setters show only the short date.
    ''' </summary>
    Public Property StartDateTime(Optional ByVal arithOperator As String = "=") As DateTime
      Get
        ' DateTime.MinValue is the fallback here, while FromStartDateTime and ToStartDateTime fall
        ' back to Constants.EmptyDateValue. A caller testing for an unset date must compare
        ' against the fallback that matches the property it read.
        Return GetFilterValue(ViewTableName, FieldNames.StartDateTime, DateTime.MinValue)
      End Get
      Set(ByVal value As DateTime)
        SetFilter(ViewTableName,
                  FieldNames.StartDateTime,
                  DbType.DateTime,
                  value,
                  arithOperator,
                  "Start Date Time " & arithOperator & " " & Convert.ToString(value),
                  FieldNames.StartDateTime)
      End Set
    End Property

    ''' <summary>
    ''' Tells whether StartDateTime has a dynamic parameter rather than only a fixed value.
    ''' </summary>
    Public Function HasDynamicStartDateTime() As Boolean
      Return HasDynamicParameter(ViewTableName, FieldNames.StartDateTime)
    End Function

    ''' <summary>
    ''' Gets or sets the type identifier of the DynamicFilterParameter attached to StartDateTime.
    ''' </summary>
    Public Property StartDateTimeDynamicParameterTypeID() As String
      Get
        Dim dpFilterCriteria As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, FieldNames.StartDateTime)
        ' With no dynamic parameter the getter returns String.Empty, never Nothing.
        If dpFilterCriteria Is Nothing Then Return String.Empty
        Return dpFilterCriteria.DynamicParameterTypeID
      End Get
      Set(value As String)
        ' The type ID string itself is the value passed, and no operator or description is
        ' supplied for a dynamic filter.
        SetDynamicFilter(ViewTableName,
                         FieldNames.StartDateTime,
                         DbType.DateTime,
                         value,
                         FieldNames.StartDateTime)
      End Set
    End Property

    ''' <summary>
    ''' Sets both bounds in one call through SetDateRange, with descriptions such as "Start Date
    ''' Time &gt;= " followed by the short date. Nothing here checks that fromDate comes before
    ''' toDate.
    ''' </summary>
    Public Sub SetStartDateTimeDateRange(fromDate As DateTime, toDate As DateTime)
      SetDateRange(ViewTableName,
                   FieldNames.StartDateTime,
                   fromDate,
                   toDate,
                   "Start Date Time >= " & fromDate.ToShortDateString,
                   "Start Date Time <= " & toDate.ToShortDateString)
    End Sub
    ''' <summary>
    ''' Lower bound of the start date range. It is stored with "&gt;=" under the name
    ''' GetFromParameterName returns and read back by that same name.
    ''' </summary>
    Public Property FromStartDateTime() As DateTime
      Get
        ' The four-argument GetFilterValue selects by parameter name as well as column, and falls
        ' back to Constants.EmptyDateValue.
        Return GetFilterValue(ViewTableName, FieldNames.StartDateTime, GetFromParameterName(FieldNames.StartDateTime), Torvovia.Interfaces.Constants.EmptyDateValue)
      End Get
      Set(value As DateTime)
        ' The description shows only the short date, but the full DateTime, time included, is the
        ' filter value. A value with a 14:30 time part therefore shows no time in its text.
        SetFilter(ViewTableName,
                  FieldNames.StartDateTime,
                  DbType.DateTime,
                  value,
                  ">=",
                  "Start Date Time >= " & value.ToShortDateString,
                  GetFromParameterName(FieldNames.StartDateTime))
      End Set
    End Property

    ''' <summary>
    ''' Upper bound counterpart, stored with "&lt;=" under the name from GetToParameterName. A date
    ''' passed without a time is that date at midnight.
    ''' </summary>
    Public Property ToStartDateTime() As DateTime
      Get
        Return GetFilterValue(ViewTableName, FieldNames.StartDateTime, GetToParameterName(FieldNames.StartDateTime), Torvovia.Interfaces.Constants.EmptyDateValue)
      End Get
      Set(value As DateTime)
        SetFilter(ViewTableName,
                  FieldNames.StartDateTime,
                  DbType.DateTime,
                  value,
                  "<=",
                  "Start Date Time <= " & value.ToShortDateString,
                  GetToParameterName(FieldNames.StartDateTime))
      End Set
    End Property

    ''' <summary>
    ''' String filter on the PackedOn column, separate from the integer PackedOnId filter on
    ''' PackedOnID.
    ''' </summary>
    Public Sub SetPackedOn(value As String, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName,
                FieldNames.PackedOn,
                DbType.String,
                value,
                arithOperator,
                "Packed On" & arithOperator & " " & description,
                FieldNames.PackedOn)
    End Sub
    ''' <summary>
    ''' Falls back to String.Empty. With the default "=", assigning "X" produces the description
    ''' "Packed On = X".
    ''' </summary>
    Public Property PackedOn(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(ViewTableName, FieldNames.PackedOn, String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName,
                  FieldNames.PackedOn,
                  DbType.String,
                  value,
                  arithOperator,
                  "Packed On " & arithOperator & " " & Convert.ToString(value),
                  FieldNames.PackedOn)
      End Set
    End Property
    ''' <summary>
    ''' Decimal filter on Units whose text uses the caller's description. With "&gt;=" and "ten" it
    ''' reads "Units&gt;= ten".
    ''' </summary>
    Public Sub SetUnits(value As Decimal, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName,
                FieldNames.Units,
                DbType.Decimal,
                value,
                arithOperator,
                "Units" & arithOperator & " " & description,
                FieldNames.Units)
    End Sub
    ''' <summary>
    ''' 0D keeps the fallback typed as Decimal. Convert.ToString formats the setter's description in
    ''' the current culture, so 2.5 may appear as "2,5".
    ''' </summary>
    Public Property Units(Optional ByVal arithOperator As String = "=") As Decimal
      Get
        Return GetFilterValue(ViewTableName, FieldNames.Units, 0D)
      End Get
      Set(ByVal value As Decimal)
        SetFilter(ViewTableName,
                  FieldNames.Units,
                  DbType.Decimal,
                  value,
                  arithOperator,
                  "Units " & arithOperator & " " & Convert.ToString(value),
                  FieldNames.Units)
      End Set
    End Property
    ''' <summary>
    ''' String filter on SupplierModuleCode with caller text. It sits beside the ID-based
    ''' SupplierModuleId filter as a separate criterion.
    ''' </summary>
    Public Sub SetSupplierModuleCode(value As String, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName,
                FieldNames.SupplierModuleCode,
                DbType.String,
                value,
                arithOperator,
                "Supplier Module Code" & arithOperator & " " & description,
                FieldNames.SupplierModuleCode)
    End Sub
    ''' <summary>
    ''' Falls back to String.Empty. Assigning "M1" gives the description "Supplier Module Code =
    ''' M1".
    ''' </summary>
    Public Property SupplierModuleCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(ViewTableName, FieldNames.SupplierModuleCode, String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName,
                  FieldNames.SupplierModuleCode,
                  DbType.String,
                  value,
                  arithOperator,
                  "Supplier Module Code " & arithOperator & " " & Convert.ToString(value),
                  FieldNames.SupplierModuleCode)
      End Set
    End Property
    ''' <summary>
    ''' Integer filter on Packs. With "&lt;" and "100" the description is "Packs&lt; 100".
    ''' </summary>
    Public Sub SetPacks(value As Integer, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName,
                FieldNames.Packs,
                DbType.Int32,
                value,
                arithOperator,
                "Packs" & arithOperator & " " & description,
                FieldNames.Packs)
    End Sub
    ''' <summary>
    ''' 0 is the fallback, and the optional operator takes effect only when assigning.
    ''' </summary>
    Public Property Packs(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(ViewTableName, FieldNames.Packs, 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(ViewTableName,
                  FieldNames.Packs,
                  DbType.Int32,
                  value,
                  arithOperator,
                  "Packs " & arithOperator & " " & Convert.ToString(value),
                  FieldNames.Packs)
      End Set
    End Property
    ''' <summary>
    ''' String filter on the Product column, using the caller's description text.
    ''' </summary>
    Public Sub SetProduct(value As String, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName,
                FieldNames.Product,
                DbType.String,
                value,
                arithOperator,
                "Product" & arithOperator & " " & description,
                FieldNames.Product)
    End Sub
    ''' <summary>
    ''' Falls back to String.Empty. Assigning "Apple" with "=" records "Product = Apple".
    ''' </summary>
    Public Property Product(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(ViewTableName, FieldNames.Product, String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName,
                  FieldNames.Product,
                  DbType.String,
                  value,
                  arithOperator,
                  "Product " & arithOperator & " " & Convert.ToString(value),
                  FieldNames.Product)
      End Set
    End Property
    ''' <summary>
    ''' The column is FieldNames.TippedOn, the bracketed "[Tipped On]", while the parameter name is
    ''' the plain literal "TippedOn". The description label is the literal "[ Tipped  On]".
    ''' </summary>
    Public Sub SetTippedOn(value As String, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName,
                FieldNames.TippedOn,
                DbType.String,
                value,
                arithOperator,
                "[ Tipped  On]" & arithOperator & " " & description,
                "TippedOn")
    End Sub
    ''' <summary>
    ''' Reads by the bracketed FieldNames.TippedOn column. Its setter passes the same "TippedOn"
    ''' parameter name as SetTippedOn, so both writers agree.
    ''' </summary>
    Public Property TippedOn(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(ViewTableName, FieldNames.TippedOn, String.Empty)
      End Get
      Set(ByVal value As String)
        ' With "Bay 1" and "=", the description becomes "[ Tipped  On] = Bay 1".
        SetFilter(ViewTableName,
                  FieldNames.TippedOn,
                  DbType.String,
                  value,
                  arithOperator,
                  "[ Tipped  On] " & arithOperator & " " & Convert.ToString(value),
                  "TippedOn")
      End Set
    End Property
    ''' <summary>
    ''' String filter on SupplierDescription with the caller's text, for example "Supplier
    ''' Description= Smith Farms".
    ''' </summary>
    Public Sub SetSupplierDescription(value As String, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName,
                FieldNames.SupplierDescription,
                DbType.String,
                value,
                arithOperator,
                "Supplier Description" & arithOperator & " " & description,
                FieldNames.SupplierDescription)
    End Sub
    ''' <summary>
    ''' Falls back to String.Empty. The setter's description uses the value itself, with a space on
    ''' each side of the operator.
    ''' </summary>
    Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(ViewTableName, FieldNames.SupplierDescription, String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName,
                  FieldNames.SupplierDescription,
                  DbType.String,
                  value,
                  arithOperator,
                  "Supplier Description " & arithOperator & " " & Convert.ToString(value),
                  FieldNames.SupplierDescription)
      End Set
    End Property
    ''' <summary>
    ''' String filter on ProductGroupCode. With "&lt;&gt;" and "G1" it reads "Product Group
    ''' Code&lt;&gt; G1".
    ''' </summary>
    Public Sub SetProductGroupCode(value As String, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName,
                FieldNames.ProductGroupCode,
                DbType.String,
                value,
                arithOperator,
                "Product Group Code" & arithOperator & " " & description,
                FieldNames.ProductGroupCode)
    End Sub
    ''' <summary>
    ''' Falls back to String.Empty. Assigning "G1" records "Product Group Code = G1".
    ''' </summary>
    Public Property ProductGroupCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(ViewTableName, FieldNames.ProductGroupCode, String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName,
                  FieldNames.ProductGroupCode,
                  DbType.String,
                  value,
                  arithOperator,
                  "Product Group Code " & arithOperator & " " & Convert.ToString(value),
                  FieldNames.ProductGroupCode)
      End Set
    End Property
    ''' <summary>
    ''' Filters by the PaymentRunNumber column rather than by a payment run ID.
    ''' </summary>
    Public Sub SetPaymentRunNumber(value As Integer, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName,
                FieldNames.PaymentRunNumber,
                DbType.Int32,
                value,
                arithOperator,
                "Payment Run Number" & arithOperator & " " & description,
                FieldNames.PaymentRunNumber)
    End Sub
    ''' <summary>
    ''' The fallback is 0. Assigning 42 with "&gt;=" records "Payment Run Number &gt;= 42".
    ''' </summary>
    Public Property PaymentRunNumber(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(ViewTableName, FieldNames.PaymentRunNumber, 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(ViewTableName,
                  FieldNames.PaymentRunNumber,
                  DbType.Int32,
                  value,
                  arithOperator,
                  "Payment Run Number " & arithOperator & " " & Convert.ToString(value),
                  FieldNames.PaymentRunNumber)
      End Set
    End Property


    ''' <summary>
    ''' Column and parameter names shared by the setters, getters and GetFilterParameter lookups
    ''' above. Changing a value here changes what all of them pass at once.
    ''' </summary>
    Public Class FieldNames

      Public Const PaymentRunId As String = "PaymentRunID"
      Public Const ProductId As String = "ProductId"
      Public Const ProductGroupId As String = "ProductGroupID"
      Public Const SupplierId As String = "SupplierId"

      Public Const SupplierModuleId As String = "SupplierModuleId"
      Public Const PackedOnId As String = "PackedOnID"

      Public Const TippedOnId As String = "TippedOnID"
      Public Const StartDateTime As String = "StartDateTime"

      Public Const PackedOn As String = "PackedOn"
      Public Const Units As String = "Units"

      Public Const SupplierModuleCode As String = "SupplierModuleCode"
      Public Const Packs As String = "Packs"
      Public Const Product As String = "Product"
      ''' <summary>
      ''' The only bracketed constant, because the name contains a space. SetTippedOn and TippedOn
      ''' pass "TippedOn" separately as the parameter name.
      ''' </summary>
      Public Const TippedOn As String = "[Tipped On]"
      Public Const SupplierDescription As String = "SupplierDescription"
      Public Const ProductGroupCode As String = "ProductGroupCode"
      Public Const PaymentRunNumber As String = "PaymentRunNumber"

    End Class

  End Class


  Partial Public Class SupplierDeductionsSummaryCriteriaArguments
    Inherits Torvovia.Core.FilterArguments

    ''' <summary>
    ''' Passed with every filter of this class. The RadPropertyKey attribute on ProductId also uses
    ''' it, which is possible only because it is a constant.
    ''' </summary>
    Public Const ViewTableName As String = "vw_GrowerDeductionsSummary"

    Public Sub New()
      MyBase.New()
    End Sub

    ''' <summary>
    ''' Runs the base constructor first, then loads state from an existing FilterArguments through
    ''' LoadFromBaseArgs, so general filter arguments can be rewrapped as this typed class.
    ''' </summary>
    Public Sub New(ByVal args As Torvovia.Core.FilterArguments)
      MyBase.New()
      Me.LoadFromBaseArgs(args)
    End Sub

    Private _GroupByCriteria As DorleZaConstants.SupplierDeductionsSummaryGroupByCriteriaIndex
    Private _ShowProductDetails As Boolean

    ''' <summary>
    ''' The literal "ProductId" serves as both the column and the parameter name here, unlike the
    ''' FieldNames constants used in the class above.
    ''' </summary>
    Public Sub SetProductId(value As Integer, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName,
                "ProductId",
                DbType.Int32,
                value,
                arithOperator,
                "Product" & arithOperator & " " & description,
                "ProductId")
    End Sub

    ''' <summary>
    ''' DisplayName gives the label "Product" and UIHint names the "DDLProducts" template.
    ''' RadPropertyKey names the same view and "ProductId" column the accessors use, so renaming the
    ''' column means changing the attribute too.
    ''' </summary>
    <DisplayName("Product")>
    <RadPropertyKey(ViewTableName, "ProductId")>
    <UIHint("DDLProducts")>
    <RadListFilterAttribute(True, 0)>
    Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
      Set(ByVal value As Integer)
        SetFilter(ViewTableName,
                  "ProductId",
                  DbType.Int32,
                  value,
                  arithOperator,
                  "Product " & arithOperator & " " & Convert.ToString(value),
                  "ProductId")
      End Set
      Get
        ' 0 is the fallback, and arithOperator is ignored when reading.
        Return GetFilterValue(ViewTableName, "ProductId", 0)
      End Get
    End Property

    ''' <summary>
    ''' Product combo lookup from a new Product object on each read. It is Nothing while mSysArgs is
    ''' unset.
    ''' </summary>
    Public ReadOnly Property Product_DataSource() As DataTable
      Get
        If mSysArgs Is Nothing Then
          Return Nothing
        Else
          Return (New BusinessObjects.Product(mSysArgs)).FetchListForComboControl
        End If
      End Get
    End Property
    ''' <summary>
    ''' "ChargeMethodID" is spelled identically here and in both accessors. These literals must stay
    ''' matched for reads to find what writes stored.
    ''' </summary>
    Public Sub SetChargeMethodId(value As Integer, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName,
                "ChargeMethodID",
                DbType.Int32,
                value,
                arithOperator,
                "Charge Method" & arithOperator & " " & description,
                "ChargeMethodID")
    End Sub
    ''' <summary>
    ''' Falls back to 0. Assigning 2 records "Charge Method = 2".
    ''' </summary>
    Public Property ChargeMethodId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(ViewTableName, "ChargeMethodID", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(ViewTableName,
                  "ChargeMethodID",
                  DbType.Int32,
                  value,
                  arithOperator,
                  "Charge Method " & arithOperator & " " & Convert.ToString(value),
                  "ChargeMethodID")
      End Set
    End Property

    ''' <summary>
    ''' Charge method combo lookup from a new ChargeMethod object. It is Nothing without mSysArgs.
    ''' </summary>
    Public ReadOnly Property ChargeMethod_DataSource() As DataTable
      Get
        If mSysArgs Is Nothing Then
          Return Nothing
        Else
          Return (New BusinessObjects.ChargeMethod(mSysArgs)).FetchListForComboControl
        End If
      End Get
    End Property
    ''' <summary>
    ''' Filters on DeductionTypeID with caller text, for example "Deduction Type= Freight".
    ''' </summary>
    Public Sub SetDeductionTypeId(value As Integer, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName,
                "DeductionTypeID",
                DbType.Int32,
                value,
                arithOperator,
                "Deduction Type" & arithOperator & " " & description,
                "DeductionTypeID")
    End Sub
    ''' <summary>
    ''' Falls back to 0. The setter's description shows the raw ID.
    ''' </summary>
    Public Property DeductionTypeId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(ViewTableName, "DeductionTypeID", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(ViewTableName,
                  "DeductionTypeID",
                  DbType.Int32,
                  value,
                  arithOperator,
                  "Deduction Type " & arithOperator & " " & Convert.ToString(value),
                  "DeductionTypeID")
      End Set
    End Property

    ''' <summary>
    ''' Deduction type combo lookup built on each read. It is Nothing while mSysArgs is unset.
    ''' </summary>
    Public ReadOnly Property DeductionType_DataSource() As DataTable
      Get
        If mSysArgs Is Nothing Then
          Return Nothing
        Else
          Return (New BusinessObjects.DeductionType(mSysArgs)).FetchListForComboControl
        End If
      End Get
    End Property
    ''' <summary>
    ''' This view filters payment runs by PaymentRunID, unlike the PaymentRunNumber filter of the
    ''' internal sales criteria.
    ''' </summary>
    Public Sub SetPaymentRunId(value As Integer, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName,
                "PaymentRunID",
                DbType.Int32,
                value,
                arithOperator,
                "Payment Run" & arithOperator & " " & description,
                "PaymentRunID")
    End Sub
    ''' <summary>
    ''' Falls back to 0. Assigning 9 records "Payment Run = 9".
    ''' </summary>
    Public Property PaymentRunId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(ViewTableName, "PaymentRunID", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(ViewTableName,
                  "PaymentRunID",
                  DbType.Int32,
                  value,
                  arithOperator,
                  "Payment Run " & arithOperator & " " & Convert.ToString(value),
                  "PaymentRunID")
      End Set
    End Property

    ''' <summary>
    ''' Payment run combo lookup from a new PaymentRun object. It is Nothing without mSysArgs.
    ''' </summary>
    Public ReadOnly Property PaymentRun_DataSource() As DataTable
      Get
        If mSysArgs Is Nothing Then
          Return Nothing
        Else
          Return (New BusinessObjects.PaymentRun(mSysArgs)).FetchListForComboControl
        End If
      End Get
    End Property
    ''' <summary>
    ''' Uses the same "SupplierId" column text as the internal sales criteria, but the filter is
    ''' tied to vw_GrowerDeductionsSummary.
    ''' </summary>
    Public Sub SetSupplierId(value As Integer, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName,
                "SupplierId",
                DbType.Int32,
                value,
                arithOperator,
                "Supplier" & arithOperator & " " & description,
                "SupplierId")
    End Sub
    ''' <summary>
    ''' Falls back to 0. With "&lt;&gt;" and 3 the description is "Supplier &lt;&gt; 3".
    ''' </summary>
    Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(ViewTableName, "SupplierId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(ViewTableName,
                  "SupplierId",
                  DbType.Int32,
                  value,
                  arithOperator,
                  "Supplier " & arithOperator & " " & Convert.ToString(value),
                  "SupplierId")
      End Set
    End Property
    ''' <summary>
    ''' Supplier module filter on this view with caller text, for example "Supplier Module= East".
    ''' </summary>
    Public Sub SetSupplierModuleId(value As Integer, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName,
                "SupplierModuleId",
                DbType.Int32,
                value,
                arithOperator,
                "Supplier Module" & arithOperator & " " & description,
                "SupplierModuleId")
    End Sub
    ''' <summary>
    ''' Falls back to 0, and the getter ignores arithOperator.
    ''' </summary>
    Public Property SupplierModuleId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(ViewTableName, "SupplierModuleId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(ViewTableName,
                  "SupplierModuleId",
                  DbType.Int32,
                  value,
                  arithOperator,
                  "Supplier Module " & arithOperator & " " & Convert.ToString(value),
                  "SupplierModuleId")
      End Set
    End Property

    ''' <summary>
    ''' Same SupplierModule lookup as the internal sales criteria, built fresh on each read, or
    ''' Nothing while mSysArgs is unset.
    ''' </summary>
    Public ReadOnly Property SupplierModule_DataSource() As DataTable
      Get
        If mSysArgs Is Nothing Then
          Return Nothing
        Else
          Return (New BusinessObjects.SupplierModule(mSysArgs)).FetchListForComboControl
        End If
      End Get
    End Property
  End Class
#End Region


End Class
