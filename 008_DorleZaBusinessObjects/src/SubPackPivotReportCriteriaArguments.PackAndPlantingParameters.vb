' Adds pack, handling unit, packrun and planting filter parameters to the report criteria. Every
' accessor reads or writes a filter on ViewTableName through helpers inherited from
' FilterArguments (SetFilter, GetFilterValue, GetFilterParameter, SetDateRange, SetDynamicFilter).
' The pattern per field is a Set method that takes a display description, and a property whose
' optional operator is used only when writing. Multi-select fields add a list property and a
' SetXxxIds method that builds a caption from codes. Date fields add dynamic-parameter accessors
' and inclusive From/To bounds. A getter and setter find the same filter only when they use the
' same view, field name and parameter name, so those strings must stay in step.
Imports Torvovia.Core

Partial Public Class ReportDataFactory

  Partial Public Class SubPackPivotReportCriteriaArguments
    Inherits FilterArguments

#Region "Parameters"

#Region "SubPackGrade"

    ''' <summary>
    ''' Reads the SubPackGradeId filter back as a new list. A stored IList is copied item by item,
    ''' and any other stored value becomes a one-item list. So a filter set with 7 reads as {7}, and
    ''' one set with {3, 5} reads as {3, 5}. Changing the returned list does not alter the filter;
    ''' assign it back through the setter.
    ''' </summary>
    Public Property SubPackGradeIds As System.Collections.Generic.List(Of Object)
      Get
        Dim lFilterParameter As FilterParameter = GetFilterParameter(ViewTableName, "SubPackGradeId")
        ' With no filter the getter returns an empty list rather than Nothing, so callers can loop
        ' over the result without a null check.
        If lFilterParameter Is Nothing Then
          Return New Collections.Generic.List(Of Object)
        Else
          Dim lValues As New Collections.Generic.List(Of Object)
          ' A stored Nothing is not an IList, so it goes to the Else branch and reads as a list
          ' holding one Nothing item. A String is also not an IList, so it is wrapped whole rather
          ' than split into characters.
          If TypeOf (lFilterParameter.FieldValue) Is IList Then
            For Each orItem As Object In DirectCast(lFilterParameter.FieldValue, IList)
              lValues.Add(orItem)
            Next
          Else
            lValues.Add(lFilterParameter.FieldValue)
          End If
          Return lValues
        End If
      End Get
      Set(ByVal value As Collections.Generic.List(Of Object))
        ' The setter gives no caption text or parameter name, unlike SetSubPackGradeIds. Use that
        ' method when the filter needs a readable caption.
        SetFilter(ViewTableName, "SubPackGradeId", DbType.Int32, value, "=")
      End Set
    End Property
    ''' <summary>
    ''' Sets the multi-value grade filter and builds its caption from the codes list passed
    ''' alongside it. Codes {"A", "B"} give "Sub Pack Grade = (A, B)". Values and codes are used
    ''' separately, so keeping their order and count matched is up to the caller.
    ''' </summary>
    Public Sub SetSubPackGradeIds(ByVal values As System.Collections.Generic.List(Of Object),
                                  ByVal codes As System.Collections.Generic.List(Of Object))
      Dim lFilterText As String
      If codes IsNot Nothing Then
        lFilterText = String.Join(", ", codes)
        ' An empty codes list joins to an empty string. That string is left as it is, so no "Sub
        ' Pack Grade = ()" caption is made. A Nothing codes list gives the same empty text through
        ' the Else branch.
        If Len(lFilterText) > 0 Then
          lFilterText = String.Concat("Sub Pack Grade = (", lFilterText, ")")
        End If
      Else
        lFilterText = String.Empty
      End If
      ' The values list is passed unchanged with "=" and the parameter name SubPackGradeId. That
      ' is the same field the SubPackGradeIds getter reads back.
      SetFilter(ViewTableName, "SubPackGradeId", DbType.Int32, values, "=",
                lFilterText, "SubPackGradeId")
    End Sub

    ''' <summary>
    ''' The caption uses the caller's description instead of the stored value, so a label shown to
    ''' the user can differ from the code. For example, operator "&gt;" with description "X1" gives
    ''' "Sub Pack Grade Code&gt; X1".
    ''' </summary>
    Public Sub SetSubPackGradeCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "SubPackGradeCode", DbType.String, value, arithOperator, "Sub Pack Grade Code" & arithOperator & " " & description, "SubPackGradeCode")
    End Sub

    ''' <summary>
    ''' The operator argument only shapes what the setter stores and its caption. The getter returns
    ''' the stored code whatever operator is passed, with String.Empty as its default.
    ''' </summary>
    Public Property SubPackGradeCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "SubPackGradeCode", String.Empty)
      End Get
      Set(ByVal value As String)
        ' VB's & operator treats a Nothing string as empty, so setting Nothing still builds a
        ' caption such as "Sub Pack Grade Code = ".
        SetFilter(ViewTableName, "SubPackGradeCode", DbType.String, value, arithOperator, "Sub Pack Grade Code " & arithOperator & " " & Convert.ToString(value), "SubPackGradeCode")
      End Set
    End Property

    ''' <summary>
    ''' Same pattern as SetSubPackGradeCode, but on the description field. The value filters the
    ''' data and the description argument only feeds the caption.
    ''' </summary>
    Public Sub SetSubPackGradeDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "SubPackGradeDescription", DbType.String, value, arithOperator, "Sub Pack Grade Description" & arithOperator & " " & description, "SubPackGradeDescription")
    End Sub

    Public Property SubPackGradeDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "SubPackGradeDescription", String.Empty)
      End Get
      Set(ByVal value As String)
        ' The caption repeats the value itself, so a long description string appears in full in
        ' the filter text.
        SetFilter(ViewTableName, "SubPackGradeDescription", DbType.String, value, arithOperator, "Sub Pack Grade Description " & arithOperator & " " & Convert.ToString(value), "SubPackGradeDescription")
      End Set
    End Property

#End Region

#Region "PackWeight"

    ''' <summary>
    ''' Stores the weight as DbType.Decimal with the given operator. The description stands in for
    ''' the number in the caption: value 2.5, description "2.5 kg" and "&gt;=" give "Pack
    ''' Weight&gt;= 2.5 kg".
    ''' </summary>
    Public Sub SetPackWeight(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "PackWeight", DbType.Decimal, value, arithOperator, "Pack Weight" & arithOperator & " " & description, "PackWeight")
    End Sub
    Public Property PackWeight(Optional ByVal arithOperator As String = "=") As Decimal
      Get
        ' Decimal.Zero is passed as the default for the lookup. The operator argument plays no
        ' part in reading.
        Return GetFilterValue(Of Decimal)(ViewTableName, "PackWeight", Decimal.Zero)
      End Get
      Set(ByVal value As Decimal)
        ' Convert.ToString formats the decimal in the current culture. So 2.5 with ">" gives "Pack
        ' Weight > 2.5" or "Pack Weight > 2,5" depending on the locale.
        SetFilter(ViewTableName, "PackWeight", DbType.Decimal, value, arithOperator, "Pack Weight " & arithOperator & " " & Convert.ToString(value), "PackWeight")
      End Set
    End Property

#End Region

#Region "PackHandlingUnit"

    ''' <summary>
    ''' Single-id filter on PackHandlingUnitId. It shares its field name with the
    ''' PackHandlingUnitIds list property, so both read and write the same filter entry.
    ''' </summary>
    Public Sub SetPackHandlingUnitId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "PackHandlingUnitId", DbType.Int32, value, arithOperator, "Pack Handling Unit" & arithOperator & " " & description, "PackHandlingUnitId")
    End Sub
    Public Property PackHandlingUnitId(Optional ByVal arithOperator As String = "=") As Int32
      Get
        ' Int32.MinValue is passed as the default for the lookup. The operator argument is ignored
        ' when reading.
        Return GetFilterValue(Of Int32)(ViewTableName, "PackHandlingUnitId", Int32.MinValue)
      End Get
      Set(ByVal value As Int32)
        SetFilter(ViewTableName, "PackHandlingUnitId", DbType.Int32, value, arithOperator, "Pack Handling Unit " & arithOperator & " " & Convert.ToString(value), "PackHandlingUnitId")
      End Set
    End Property

    ''' <summary>
    ''' Supplies the choices for picking handling units. It groups the view's data on
    ''' PackHandlingUnitId under the label "Pack Handling Unit". Without system arguments in
    ''' mSysArgs there is nothing to query, so it returns Nothing and callers must handle that.
    ''' </summary>
    Public ReadOnly Property PackHandlingUnit_DataSource() As DataTable
      Get
        If mSysArgs Is Nothing Then
          Return Nothing
        Else
          Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "PackHandlingUnitId", "Pack Handling Unit")
        End If
      End Get
    End Property

    ''' <summary>
    ''' Follows the same read-back rules as SubPackGradeIds. It returns an empty list when unset,
    ''' copies items from a stored IList, and otherwise returns a one-item list. The result is
    ''' always a copy.
    ''' </summary>
    Public Property PackHandlingUnitIds As System.Collections.Generic.List(Of Object)
      Get
        Dim lFilterParameter As FilterParameter = GetFilterParameter(ViewTableName, "PackHandlingUnitId")
        If lFilterParameter Is Nothing Then
          Return New Collections.Generic.List(Of Object)
        Else
          Dim lValues As New Collections.Generic.List(Of Object)
          If TypeOf (lFilterParameter.FieldValue) Is IList Then
            For Each orItem As Object In DirectCast(lFilterParameter.FieldValue, IList)
              lValues.Add(orItem)
            Next
          Else
            lValues.Add(lFilterParameter.FieldValue)
          End If
          Return lValues
        End If
      End Get
      Set(ByVal value As Collections.Generic.List(Of Object))
        ' Writes the list with "=" but no caption or parameter name. SetPackHandlingUnitIds is the
        ' variant that adds a caption.
        SetFilter(ViewTableName, "PackHandlingUnitId", DbType.Int32, value, "=")
      End Set
    End Property
    ''' <summary>
    ''' Codes {"P1", "P2"} produce "Pack Handling Unit = (P1, P2)". An empty or Nothing codes list
    ''' leaves the caption empty, while the values are still applied as the filter.
    ''' </summary>
    Public Sub SetPackHandlingUnitIds(ByVal values As System.Collections.Generic.List(Of Object),
                                  ByVal codes As System.Collections.Generic.List(Of Object))
      Dim lFilterText As String
      If codes IsNot Nothing Then
        lFilterText = String.Join(", ", codes)
        If Len(lFilterText) > 0 Then
          lFilterText = String.Concat("Pack Handling Unit = (", lFilterText, ")")
        End If
      Else
        lFilterText = String.Empty
      End If
      SetFilter(ViewTableName, "PackHandlingUnitId", DbType.Int32, values, "=",
                lFilterText, "PackHandlingUnitId")
    End Sub

    ''' <summary>
    ''' The value is the code that is filtered on, and the description only appears in the caption
    ''' after the operator.
    ''' </summary>
    Public Sub SetPackHandlingUnitCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "PackHandlingUnitCode", DbType.String, value, arithOperator, "Pack Handling Unit Code" & arithOperator & " " & description, "PackHandlingUnitCode")
    End Sub

    Public Property PackHandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
      Get
        ' Returns String.Empty as its default, so an empty result cannot be told apart from a
        ' filter set to an empty code.
        Return GetFilterValue(Of String)(ViewTableName, "PackHandlingUnitCode", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "PackHandlingUnitCode", DbType.String, value, arithOperator, "Pack Handling Unit Code " & arithOperator & " " & Convert.ToString(value), "PackHandlingUnitCode")
      End Set
    End Property

    ''' <summary>
    ''' Description-field filter. The caption uses the caller's text, while the value is what is
    ''' compared.
    ''' </summary>
    Public Sub SetPackHandlingUnitDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "PackHandlingUnitDescription", DbType.String, value, arithOperator, "Pack Handling Unit Description" & arithOperator & " " & description, "PackHandlingUnitDescription")
    End Sub

    Public Property PackHandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "PackHandlingUnitDescription", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "PackHandlingUnitDescription", DbType.String, value, arithOperator, "Pack Handling Unit Description " & arithOperator & " " & Convert.ToString(value), "PackHandlingUnitDescription")
      End Set
    End Property

#End Region

#Region "PackExternalProductCode"

    ''' <summary>
    ''' String filter on the external product code. Passing an operator other than "=" changes only
    ''' the stored comparison and the caption, not the value.
    ''' </summary>
    Public Sub SetPackExternalProductCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "PackExternalProductCode", DbType.String, value, arithOperator, "Pack External Product Code" & arithOperator & " " & description, "PackExternalProductCode")
    End Sub
    Public Property PackExternalProductCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "PackExternalProductCode", String.Empty)
      End Get
      Set(ByVal value As String)
        ' The caption shows the raw value, e.g. "ABC" with "=" gives "Pack External Product Code =
        ' ABC".
        SetFilter(ViewTableName, "PackExternalProductCode", DbType.String, value, arithOperator, "Pack External Product Code " & arithOperator & " " & Convert.ToString(value), "PackExternalProductCode")
      End Set
    End Property

#End Region

#Region "PackExternalProductBarCode"

    ''' <summary>
    ''' Same shape as the external product code filter, applied to the bar code field.
    ''' </summary>
    Public Sub SetPackExternalProductBarCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "PackExternalProductBarCode", DbType.String, value, arithOperator, "Pack External Product Bar Code" & arithOperator & " " & description, "PackExternalProductBarCode")
    End Sub
    Public Property PackExternalProductBarCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "PackExternalProductBarCode", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "PackExternalProductBarCode", DbType.String, value, arithOperator, "Pack External Product Bar Code " & arithOperator & " " & Convert.ToString(value), "PackExternalProductBarCode")
      End Set
    End Property

#End Region

#Region "PackLabelProductText"

    ''' <summary>
    ''' Text filter on the label product text. The operator is stored as given, so any pattern it
    ''' needs must already be in the value.
    ''' </summary>
    Public Sub SetPackLabelProductText(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "PackLabelProductText", DbType.String, value, arithOperator, "Pack Label Product Text" & arithOperator & " " & description, "PackLabelProductText")
    End Sub

    Public Property PackLabelProductText(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "PackLabelProductText", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "PackLabelProductText", DbType.String, value, arithOperator, "Pack Label Product Text " & arithOperator & " " & Convert.ToString(value), "PackLabelProductText")
      End Set
    End Property

#End Region

#Region "PackrunStartDate"

    ''' <summary>
    ''' Single-date filter stored under the field's own name. This keeps it apart from the parameter
    ''' names the From/To bounds below use.
    ''' </summary>
    Public Sub SetPackrunStartDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "PackrunStartDate", DbType.DateTime, value, arithOperator, "Packrun Start Date" & arithOperator & " " & description, "PackrunStartDate")
    End Sub
    Public Property PackrunStartDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        ' Date.MinValue is the default here, while the From/To getters use
        ' Constants.EmptyDateValue. A check for an unset date must compare against the default of
        ' the property it read.
        Return GetFilterValue(Of Date)(ViewTableName, "PackrunStartDate", Date.MinValue)
      End Get
      Set(ByVal value As Date)
        ' Convert.ToString on a Date uses the culture's general format, which includes the time of
        ' day. The range captions use ToShortDateString and show only the date.
        SetFilter(ViewTableName, "PackrunStartDate", DbType.DateTime, value, arithOperator, "Packrun Start Date " & arithOperator & " " & Convert.ToString(value), "PackrunStartDate")
      End Set
    End Property
    ''' <summary>
    ''' True when a dynamic parameter is registered for PackrunStartDate. Dynamic and fixed values
    ''' are read through different helpers, so check this before relying on the From/To dates.
    ''' </summary>
    Public Function HasDynamicPackrunStartDate() As Boolean
      Return HasDynamicParameter(ViewTableName, "PackrunStartDate")
    End Function
    ''' <summary>
    ''' Returns the dynamic parameter's type id, or String.Empty when there is none. An empty string
    ''' therefore means the date has no dynamic parameter.
    ''' </summary>
    Public Property PackrunStartDateDynamicParameterTypeID() As String
      Get
        Dim lDynamicFilterParameter As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "PackrunStartDate")
        If lDynamicFilterParameter Is Nothing Then
          Return String.Empty
        Else
          Return lDynamicFilterParameter.DynamicParameterTypeID
        End If
      End Get
      Set(ByVal value As String)
        ' Only the type id and DbType.DateTime are given to SetDynamicFilter. No concrete date is
        ' passed; the date depends on that helper and the type id.
        SetDynamicFilter(ViewTableName, "PackrunStartDate", DbType.DateTime, value, "PackrunStartDate")
      End Set
    End Property
    ''' <summary>
    ''' Sets both bounds in one call. Each caption uses ToShortDateString, so it shows the date in
    ''' the current culture's short pattern without a time.
    ''' </summary>
    Public Sub SetPackrunStartDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(ViewTableName, "PackrunStartDate", fromDate, toDate,
                   "Packrun Start Date >= " & fromDate.ToShortDateString,
                   "Packrun Start Date <= " & toDate.ToShortDateString)
    End Sub
    ''' <summary>
    ''' Reads the lower bound stored under GetFromParameterName("PackrunStartDate") rather than the
    ''' field name. So it does not collide with the single-date PackrunStartDate value.
    ''' EmptyDateValue is the default.
    ''' </summary>
    Public Property FromPackrunStartDate As Date
      Get
        Return GetFilterValue(Of Date)(ViewTableName, "PackrunStartDate", GetFromParameterName("PackrunStartDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
      End Get
      Set(ByVal value As Date)
        ' Stored with ">=", so the lower bound is inclusive and matches the first caption
        ' SetPackrunStartDateDateRange builds.
        SetFilter(ViewTableName, "PackrunStartDate", DbType.DateTime, value, ">=", "Packrun Start Date >= " & value.ToShortDateString, GetFromParameterName("PackrunStartDate"))
      End Set
    End Property
    ''' <summary>
    ''' Upper bound under GetToParameterName, stored with "&lt;=" so the end date itself is
    ''' included.
    ''' </summary>
    Public Property ToPackrunStartDate As Date
      Get
        Return GetFilterValue(Of Date)(ViewTableName, "PackrunStartDate", GetToParameterName("PackrunStartDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
      End Get
      Set(ByVal value As Date)
        SetFilter(ViewTableName, "PackrunStartDate", DbType.DateTime, value, "<=", "Packrun Start Date <= " & value.ToShortDateString, GetToParameterName("PackrunStartDate"))
      End Set
    End Property
#End Region

#Region "PackrunEndDate"

    ''' <summary>
    ''' Single-date filter on the packrun end, kept apart from its From/To bounds by using the field
    ''' name as the parameter name.
    ''' </summary>
    Public Sub SetPackrunEndDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "PackrunEndDate", DbType.DateTime, value, arithOperator, "Packrun End Date" & arithOperator & " " & description, "PackrunEndDate")
    End Sub
    Public Property PackrunEndDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        ' Defaults to Date.MinValue, unlike the From/To end-date getters, which default to
        ' EmptyDateValue.
        Return GetFilterValue(Of Date)(ViewTableName, "PackrunEndDate", Date.MinValue)
      End Get
      Set(ByVal value As Date)
        SetFilter(ViewTableName, "PackrunEndDate", DbType.DateTime, value, arithOperator, "Packrun End Date " & arithOperator & " " & Convert.ToString(value), "PackrunEndDate")
      End Set
    End Property
    ''' <summary>
    ''' Reports whether a dynamic parameter is set for PackrunEndDate, separately from any fixed
    ''' end-date filter.
    ''' </summary>
    Public Function HasDynamicPackrunEndDate() As Boolean
      Return HasDynamicParameter(ViewTableName, "PackrunEndDate")
    End Function
    ''' <summary>
    ''' Empty string when no dynamic parameter exists; otherwise the stored type id.
    ''' </summary>
    Public Property PackrunEndDateDynamicParameterTypeID() As String
      Get
        Dim lDynamicFilterParameter As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "PackrunEndDate")
        If lDynamicFilterParameter Is Nothing Then
          Return String.Empty
        Else
          Return lDynamicFilterParameter.DynamicParameterTypeID
        End If
      End Get
      Set(ByVal value As String)
        SetDynamicFilter(ViewTableName, "PackrunEndDate", DbType.DateTime, value, "PackrunEndDate")
      End Set
    End Property
    ''' <summary>
    ''' Inclusive range on the end date. The two captions show short dates and use "&gt;=" and
    ''' "&lt;=" to match the stored operators.
    ''' </summary>
    Public Sub SetPackrunEndDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(ViewTableName, "PackrunEndDate", fromDate, toDate,
                   "Packrun End Date >= " & fromDate.ToShortDateString,
                   "Packrun End Date <= " & toDate.ToShortDateString)
    End Sub
    ''' <summary>
    ''' Lower bound for the end date, read under the From parameter name with EmptyDateValue as the
    ''' default.
    ''' </summary>
    Public Property FromPackrunEndDate As Date
      Get
        Return GetFilterValue(Of Date)(ViewTableName, "PackrunEndDate", GetFromParameterName("PackrunEndDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
      End Get
      Set(ByVal value As Date)
        SetFilter(ViewTableName, "PackrunEndDate", DbType.DateTime, value, ">=", "Packrun End Date >= " & value.ToShortDateString, GetFromParameterName("PackrunEndDate"))
      End Set
    End Property
    ''' <summary>
    ''' Upper bound for the end date, read and written under the To parameter name with "&lt;=".
    ''' </summary>
    Public Property ToPackrunEndDate As Date
      Get
        Return GetFilterValue(Of Date)(ViewTableName, "PackrunEndDate", GetToParameterName("PackrunEndDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
      End Get
      Set(ByVal value As Date)
        SetFilter(ViewTableName, "PackrunEndDate", DbType.DateTime, value, "<=", "Packrun End Date <= " & value.ToShortDateString, GetToParameterName("PackrunEndDate"))
      End Set
    End Property
#End Region

#Region "Planting"

    ''' <summary>
    ''' Single planting id. It shares the PlantingId field with the PlantingIds list property, so
    ''' whichever writes last decides what both read.
    ''' </summary>
    Public Sub SetPlantingId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "PlantingId", DbType.Int32, value, arithOperator, "Planting" & arithOperator & " " & description, "PlantingId")
    End Sub
    Public Property PlantingId(Optional ByVal arithOperator As String = "=") As Int32
      Get
        ' Int32.MinValue is passed as the default, and the operator argument is not used when
        ' reading.
        Return GetFilterValue(Of Int32)(ViewTableName, "PlantingId", Int32.MinValue)
      End Get
      Set(ByVal value As Int32)
        SetFilter(ViewTableName, "PlantingId", DbType.Int32, value, arithOperator, "Planting " & arithOperator & " " & Convert.ToString(value), "PlantingId")
      End Set
    End Property

    ''' <summary>
    ''' Returns a copy of the PlantingId filter as a list. It is empty when unset, holds the items
    ''' of a stored IList, or else holds one item, e.g. a single id 12 reads as {12}.
    ''' </summary>
    Public Property PlantingIds As System.Collections.Generic.List(Of Object)
      Get
        Dim lFilterParameter As FilterParameter = GetFilterParameter(ViewTableName, "PlantingId")
        If lFilterParameter Is Nothing Then
          Return New Collections.Generic.List(Of Object)
        Else
          Dim lValues As New Collections.Generic.List(Of Object)
          If TypeOf (lFilterParameter.FieldValue) Is IList Then
            For Each orItem As Object In DirectCast(lFilterParameter.FieldValue, IList)
              lValues.Add(orItem)
            Next
          Else
            lValues.Add(lFilterParameter.FieldValue)
          End If
          Return lValues
        End If
      End Get
      Set(ByVal value As Collections.Generic.List(Of Object))
        ' The list is written with "=" and no caption. Use SetPlantingIds to add a caption built
        ' from codes.
        SetFilter(ViewTableName, "PlantingId", DbType.Int32, value, "=")
      End Set
    End Property
    ''' <summary>
    ''' Codes {"PL1", "PL2"} give "Planting = (PL1, PL2)". Empty or Nothing codes leave the caption
    ''' blank but still apply the values.
    ''' </summary>
    Public Sub SetPlantingIds(ByVal values As System.Collections.Generic.List(Of Object),
                              ByVal codes As System.Collections.Generic.List(Of Object))
      Dim lFilterText As String
      If codes IsNot Nothing Then
        lFilterText = String.Join(", ", codes)
        If Len(lFilterText) > 0 Then
          lFilterText = String.Concat("Planting = (", lFilterText, ")")
        End If
      Else
        lFilterText = String.Empty
      End If
      SetFilter(ViewTableName, "PlantingId", DbType.Int32, values, "=",
                lFilterText, "PlantingId")
    End Sub

    ''' <summary>
    ''' Planting code filter whose caption uses the description, not the code itself.
    ''' </summary>
    Public Sub SetPlantingCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "PlantingCode", DbType.String, value, arithOperator, "Planting Code" & arithOperator & " " & description, "PlantingCode")
    End Sub
    Public Property PlantingCode(Optional ByVal arithOperator As String = "=") As String
      Get
        ' String.Empty is the default for the lookup; the operator does not affect reading.
        Return GetFilterValue(Of String)(ViewTableName, "PlantingCode", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "PlantingCode", DbType.String, value, arithOperator, "Planting Code " & arithOperator & " " & Convert.ToString(value), "PlantingCode")
      End Set
    End Property

#End Region

#Region "PlantedDate"

    ''' <summary>
    ''' Planted-date filter stored under the field name. The caption uses the description, so its
    ''' format is whatever the caller passes.
    ''' </summary>
    Public Sub SetPlantedDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "PlantedDate", DbType.DateTime, value, arithOperator, "Planted Date" & arithOperator & " " & description, "PlantedDate")
    End Sub
    Public Property PlantedDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        ' Date.MinValue is the default, in contrast to the EmptyDateValue default of
        ' FromPlantedDate and ToPlantedDate.
        Return GetFilterValue(Of Date)(ViewTableName, "PlantedDate", Date.MinValue)
      End Get
      Set(ByVal value As Date)
        SetFilter(ViewTableName, "PlantedDate", DbType.DateTime, value, arithOperator, "Planted Date " & arithOperator & " " & Convert.ToString(value), "PlantedDate")
      End Set
    End Property
    ''' <summary>
    ''' True when PlantedDate has a dynamic parameter rather than only fixed bounds.
    ''' </summary>
    Public Function HasDynamicPlantedDate() As Boolean
      Return HasDynamicParameter(ViewTableName, "PlantedDate")
    End Function
    ''' <summary>
    ''' Returns String.Empty when there is no dynamic parameter, so callers can test the result for
    ''' empty instead of checking for Nothing.
    ''' </summary>
    Public Property PlantedDateDynamicParameterTypeID() As String
      Get
        Dim lDynamicFilterParameter As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "PlantedDate")
        If lDynamicFilterParameter Is Nothing Then
          Return String.Empty
        Else
          Return lDynamicFilterParameter.DynamicParameterTypeID
        End If
      End Get
      Set(ByVal value As String)
        SetDynamicFilter(ViewTableName, "PlantedDate", DbType.DateTime, value, "PlantedDate")
      End Set
    End Property

    ''' <summary>
    ''' Sets an inclusive planted-date range. Each caption uses ToShortDateString, so the time of
    ''' day is left out of the caption.
    ''' </summary>
    Public Sub SetPlantedDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(ViewTableName, "PlantedDate", fromDate, toDate,
                   "Planted Date >= " & fromDate.ToShortDateString,
                   "Planted Date <= " & toDate.ToShortDateString)
    End Sub
    ''' <summary>
    ''' Lower planted-date bound, read under GetFromParameterName("PlantedDate") with EmptyDateValue
    ''' as the default.
    ''' </summary>
    Public Property FromPlantedDate As Date
      Get
        Return GetFilterValue(Of Date)(ViewTableName, "PlantedDate", GetFromParameterName("PlantedDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
      End Get
      Set(ByVal value As Date)
        SetFilter(ViewTableName, "PlantedDate", DbType.DateTime, value, ">=", "Planted Date >= " & value.ToShortDateString, GetFromParameterName("PlantedDate"))
      End Set
    End Property
    ''' <summary>
    ''' Upper planted-date bound stored with "&lt;=" under the To parameter name, separate from the
    ''' lower bound.
    ''' </summary>
    Public Property ToPlantedDate As Date
      Get
        Return GetFilterValue(Of Date)(ViewTableName, "PlantedDate", GetToParameterName("PlantedDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
      End Get
      Set(ByVal value As Date)
        SetFilter(ViewTableName, "PlantedDate", DbType.DateTime, value, "<=", "Planted Date <= " & value.ToShortDateString, GetToParameterName("PlantedDate"))
      End Set
    End Property
#End Region

#Region "PlantingEndDate"

    ''' <summary>
    ''' Single planting end date. The caption puts the operator directly after "Planting End Date"
    ''' and before the description.
    ''' </summary>
    Public Sub SetPlantingEndDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "PlantingEndDate", DbType.DateTime, value, arithOperator, "Planting End Date" & arithOperator & " " & description, "PlantingEndDate")
    End Sub
    Public Property PlantingEndDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(ViewTableName, "PlantingEndDate", Date.MinValue)
      End Get
      Set(ByVal value As Date)
        SetFilter(ViewTableName, "PlantingEndDate", DbType.DateTime, value, arithOperator, "Planting End Date " & arithOperator & " " & Convert.ToString(value), "PlantingEndDate")
      End Set
    End Property
    ''' <summary>
    ''' Reports whether a dynamic parameter is set for the planting end date.
    ''' </summary>
    Public Function HasDynamicPlantingEndDate() As Boolean
      Return HasDynamicParameter(ViewTableName, "PlantingEndDate")
    End Function
    ''' <summary>
    ''' Reads the dynamic type id for PlantingEndDate, or String.Empty when none is set. The setter
    ''' registers it as a DateTime dynamic filter.
    ''' </summary>
    Public Property PlantingEndDateDynamicParameterTypeID() As String
      Get
        Dim lDynamicFilterParameter As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "PlantingEndDate")
        If lDynamicFilterParameter Is Nothing Then
          Return String.Empty
        Else
          Return lDynamicFilterParameter.DynamicParameterTypeID
        End If
      End Get
      Set(ByVal value As String)
        SetDynamicFilter(ViewTableName, "PlantingEndDate", DbType.DateTime, value, "PlantingEndDate")
      End Set
    End Property

    ''' <summary>
    ''' Inclusive range on the planting end date, with captions in the short date format.
    ''' </summary>
    Public Sub SetPlantingEndDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(ViewTableName, "PlantingEndDate", fromDate, toDate,
                   "Planting End Date >= " & fromDate.ToShortDateString,
                   "Planting End Date <= " & toDate.ToShortDateString)
    End Sub
    ''' <summary>
    ''' Lower end-date bound, read under its From parameter name, so it is separate from the single
    ''' PlantingEndDate value.
    ''' </summary>
    Public Property FromPlantingEndDate As Date
      Get
        Return GetFilterValue(Of Date)(ViewTableName, "PlantingEndDate", GetFromParameterName("PlantingEndDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
      End Get
      Set(ByVal value As Date)
        SetFilter(ViewTableName, "PlantingEndDate", DbType.DateTime, value, ">=", "Planting End Date >= " & value.ToShortDateString, GetFromParameterName("PlantingEndDate"))
      End Set
    End Property
    ''' <summary>
    ''' Upper end-date bound with "&lt;=", read under its To parameter name.
    ''' </summary>
    Public Property ToPlantingEndDate As Date
      Get
        Return GetFilterValue(Of Date)(ViewTableName, "PlantingEndDate", GetToParameterName("PlantingEndDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
      End Get
      Set(ByVal value As Date)
        SetFilter(ViewTableName, "PlantingEndDate", DbType.DateTime, value, "<=", "Planting End Date <= " & value.ToShortDateString, GetToParameterName("PlantingEndDate"))
      End Set
    End Property
#End Region

#Region "NumberOfPlants"

    ''' <summary>
    ''' Integer filter on the plant count. Operators such as "&gt;" or "&lt;" pass straight through
    ''' to SetFilter.
    ''' </summary>
    Public Sub SetNumberOfPlants(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "NumberOfPlants", DbType.Int32, value, arithOperator, "Number Of Plants" & arithOperator & " " & description, "NumberOfPlants")
    End Sub
    Public Property NumberOfPlants(Optional ByVal arithOperator As String = "=") As Int32
      Get
        ' Int32.MinValue is passed as the default for the lookup.
        Return GetFilterValue(Of Int32)(ViewTableName, "NumberOfPlants", Int32.MinValue)
      End Get
      Set(ByVal value As Int32)
        SetFilter(ViewTableName, "NumberOfPlants", DbType.Int32, value, arithOperator, "Number Of Plants " & arithOperator & " " & Convert.ToString(value), "NumberOfPlants")
      End Set
    End Property

#End Region

#Region "PutOutBy"

    ''' <summary>
    ''' String filter on the put-out-by field. The caption uses the description rather than the
    ''' stored value.
    ''' </summary>
    Public Sub SetPutOutBy(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "PutOutBy", DbType.String, value, arithOperator, "Put Out By" & arithOperator & " " & description, "PutOutBy")
    End Sub
    Public Property PutOutBy(Optional ByVal arithOperator As String = "=") As String
      Get
        ' String.Empty is the default, and the operator argument is not used when reading.
        Return GetFilterValue(Of String)(ViewTableName, "PutOutBy", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "PutOutBy", DbType.String, value, arithOperator, "Put Out By " & arithOperator & " " & Convert.ToString(value), "PutOutBy")
      End Set
    End Property

#End Region

#Region "PlantsWasted"

    ''' <summary>
    ''' The caption uses the description after the operator. For example, value 10 with description
    ''' "ten" and "&lt;" gives "Plants Wasted&lt; ten".
    ''' </summary>
    Public Sub SetPlantsWasted(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "PlantsWasted", DbType.Int32, value, arithOperator, "Plants Wasted" & arithOperator & " " & description, "PlantsWasted")
    End Sub
    ''' <summary>
    ''' SetPlantsWasted also sets the filter. The operator argument is not used by the getter.
    ''' </summary>
    Public Property PlantsWasted(Optional ByVal arithOperator As String = "=") As Int32
      Get
        ' Int32.MinValue is passed as the default, the same as the other integer filters in this
        ' class such as NumberOfPlants.
        Return GetFilterValue(Of Int32)(ViewTableName, "PlantsWasted", Int32.MinValue)
      End Get
      Set(ByVal value As Integer)
          ' The description uses the raw number, e.g. value 10 with ">"
          ' gives "Plants Wasted > 10".
          Me.SetFilter(ViewTableName, "PlantsWasted", DbType.Int32, value, arithOperator, "Plants Wasted " & arithOperator & " " & Convert.ToString(value), "PlantsWasted")
      End Set
    End Property
#End Region

#End Region

  End Class

End Class
