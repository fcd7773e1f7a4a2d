' Holds typed accessors for the pallet report's filter criteria. Each accessor reads or writes a
' filter entry through the inherited FilterArguments helpers, keyed by ViewTableName and a field
' name. Date fields can be filtered in four ways: a single comparison with a caller-chosen
' operator, a dynamic parameter identified by a type ID, a from/to range, or separate From and To
' bounds. Setters also pass a readable description built from a label, the operator and the value.
' When a filter is absent or unreadable, getters return fallbacks: String.Empty, Date.MinValue, 0
' or Constants.EmptyDateValue.
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces
Partial Public Class ReportDataFactory
  Partial Public Class PalletReportCriteriaArguments
    Inherits FilterArguments

    ''' <summary>
    ''' Lets the caller store one value while showing another text in the description, such as a
    ''' display name for a stored code. The label is joined without a space before the operator, so
    ''' value "X" with description "Supplier X" gives "Pack Supplier Description= Supplier X".
    ''' </summary>
    Public Sub SetPackSupplierDescription(value As String, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName, "PackSupplierDescription", DbType.String, value, arithOperator, "Pack Supplier Description" + arithOperator + " " + description, "PackSupplierDescription")
    End Sub
    ''' <summary>
    ''' The arithOperator argument matters only to the setter. The getter ignores it and returns
    ''' whatever value is stored under the field, whatever operator it was saved with.
    ''' </summary>
    Public Property PackSupplierDescription(Optional arithOperator As String = "=") As String
      Get
        ' String.Empty is the fallback passed in for a missing filter, so an unset filter and an
        ' explicit empty-string filter read back the same.
        Return GetFilterValue(Of String)(ViewTableName, "PackSupplierDescription", String.Empty)
      End Get
      Set(value As String)
        ' Unlike SetPackSupplierDescription, the description here is the raw value turned into
        ' text with spaces around the operator, e.g. "Pack Supplier Description = X".
        SetFilter(ViewTableName, "PackSupplierDescription", DbType.String, value, arithOperator, $"Pack Supplier Description {arithOperator} {System.Convert.ToString(value)}", "PackSupplierDescription")
      End Set
    End Property
    Public Sub SetPackedOnDate(value As Date, description As String, Optional arithOperator As String = "=")
      ' The parameter name equals the field name. The From and To properties use derived names
      ' instead, so a single-value filter and range bounds on the same field are stored under
      ' different parameter names.
      SetFilter(ViewTableName, "PackedOnDate", DbType.DateTime, value, arithOperator, "Packed On Date" + arithOperator + " " + description, "PackedOnDate")
    End Sub
    Public Property PackedOnDate(Optional arithOperator As String = "=") As Date
      Get
        ' Date.MinValue is the fallback here, but the From/To getters fall back to
        ' Constants.EmptyDateValue. Callers testing for "no date" must compare against the
        ' sentinel that matches the accessor they used.
        Return GetFilterValue(Of Date)(ViewTableName, "PackedOnDate", Date.MinValue)
      End Get
      Set(value As Date)
        SetFilter(ViewTableName, "PackedOnDate", DbType.DateTime, value, arithOperator, $"Packed On Date {arithOperator} {System.Convert.ToString(value)}", "PackedOnDate")
      End Set
    End Property

    Public Function HasDynamicPackedOnDate() As Boolean
      ' True when any dynamic parameter in DynamicParameters targets PackedOnDate, whatever its
      ' type ID.
      Return Me.DynamicParameters.Any(Function(fp) fp.FieldName = "PackedOnDate")
    End Function
    Public Property PackedOnDateDynamicParameterTypeID As String
      Get
        ' FirstOrDefault means that if several dynamic parameters share this field name, only the
        ' first one's type ID is reported.
        Dim parameter = Me.DynamicParameters.FirstOrDefault(Function(dp) dp.FieldName = "PackedOnDate")
        If parameter Is Nothing Then Return String.Empty

        Return parameter.DynamicParameterTypeID
      End Get
      Set(value As String)
        ' The assigned string is passed to SetDynamicFilter as the dynamic parameter type. No
        ' fixed value or operator is stored here.
        SetDynamicFilter(ViewTableName, "PackedOnDate", DbType.DateTime, value, "PackedOnDate")
      End Set
    End Property
    Public Sub SetPackedOnDateDateRange(fromDate As DateTime, toDate As DateTime)
      ' Both descriptions use ToShortDateString, so they follow the current culture and show no
      ' time. The dates themselves are passed unchanged, time portion included.
      SetDateRange(ViewTableName, "PackedOnDate", fromDate, toDate, $"Packed On Date >= {fromDate.ToShortDateString}", $"Packed On Date <= {toDate.ToShortDateString}")
    End Sub
    Public Property FromPackedOnDate() As Date
      Get
        ' Any exception while looking up or converting the From parameter is swallowed, including
        ' a missing parameter or a FieldValue that CDate cannot convert. In that case the getter
        ' returns Constants.EmptyDateValue.
        Try
          Return CDate(GetFilterParameter(GetFromParameterName("PackedOnDate")).FieldValue)
        Catch ex As Exception
          Return Constants.EmptyDateValue
        End Try
      End Get
      Set(value As Date)
        ' The operator is fixed to ">=". The parameter name comes from GetFromParameterName, so
        ' this bound is kept apart from the plain PackedOnDate entry and from the To bound.
        SetFilter(ViewTableName, "PackedOnDate", DbType.DateTime, value, ">=", $"Packed On Date >= {value.ToShortDateString}", GetFromParameterName("PackedOnDate"))
      End Set
    End Property
    Public Property ToPackedOnDate() As Date
      Get
        Try
          ' Mirrors FromPackedOnDate but reads the parameter named by GetToParameterName.
          Return CDate(GetFilterParameter(GetToParameterName("PackedOnDate")).FieldValue)
        Catch ex As Exception
          Return Constants.EmptyDateValue
        End Try
      End Get
      Set(value As Date)
        ' The operator is fixed to "<=", which makes the range inclusive at both ends when
        ' combined with the From bound.
        SetFilter(ViewTableName, "PackedOnDate", DbType.DateTime, value, "<=", $"Packed On Date <= {value.ToShortDateString}", GetToParameterName("PackedOnDate"))
      End Set
    End Property

    Public Sub SetHarvestDate(value As Date, description As String, Optional arithOperator As String = "=")
      ' Follows the same pattern as SetPackedOnDate: the description text is supplied by the
      ' caller and joined to "Harvest Date" plus the operator.
      SetFilter(ViewTableName, "HarvestDate", DbType.DateTime, value, arithOperator, "Harvest Date" + arithOperator + " " + description, "HarvestDate")
    End Sub
    Public Property HarvestDate(Optional arithOperator As String = "=") As Date
      Get
        ' Returns Date.MinValue when no HarvestDate filter is stored.
        Return GetFilterValue(Of Date)(ViewTableName, "HarvestDate", Date.MinValue)
      End Get
      Set(value As Date)
        SetFilter(ViewTableName, "HarvestDate", DbType.DateTime, value, arithOperator, $"Harvest Date {arithOperator} {System.Convert.ToString(value)}", "HarvestDate")
      End Set
    End Property
    Public Function HasDynamicHarvestDate() As Boolean
      Return Me.DynamicParameters.Any(Function(fp) fp.FieldName = "HarvestDate")
    End Function
    Public Property HarvestDateDynamicParameterTypeID As String
      Get
        ' Reports the first matching dynamic parameter's type ID, or String.Empty when HarvestDate
        ' has no dynamic parameter.
        Dim parameter = Me.DynamicParameters.FirstOrDefault(Function(dp) dp.FieldName = "HarvestDate")
        If parameter Is Nothing Then Return String.Empty

        Return parameter.DynamicParameterTypeID
      End Get
      Set(value As String)
        SetDynamicFilter(ViewTableName, "HarvestDate", DbType.DateTime, value, "HarvestDate")
      End Set
    End Property
    Public Sub SetHarvestDateDateRange(fromDate As DateTime, toDate As DateTime)
      ' Sets both HarvestDate bounds in one call. The descriptions are culture-formatted short
      ' dates.
      SetDateRange(ViewTableName, "HarvestDate", fromDate, toDate, $"Harvest Date >= {fromDate.ToShortDateString}", $"Harvest Date <= {toDate.ToShortDateString}")
    End Sub
    Public Property FromHarvestDate() As Date
      Get
        Try
          ' Any failure reading the From bound yields Constants.EmptyDateValue rather than an
          ' exception.
          Return CDate(GetFilterParameter(GetFromParameterName("HarvestDate")).FieldValue)
        Catch ex As Exception
          Return Constants.EmptyDateValue
        End Try
      End Get
      Set(value As Date)
        ' Stored under the From parameter name with ">=", so it does not replace a single-value
        ' HarvestDate filter.
        SetFilter(ViewTableName, "HarvestDate", DbType.DateTime, value, ">=", $"Harvest Date >= {value.ToShortDateString}", GetFromParameterName("HarvestDate"))
      End Set
    End Property
    Public Property ToHarvestDate() As Date
      Get
        Try
          ' Reads the To bound. Any failure gives Constants.EmptyDateValue.
          Return CDate(GetFilterParameter(GetToParameterName("HarvestDate")).FieldValue)
        Catch ex As Exception
          Return Constants.EmptyDateValue
        End Try
      End Get
      Set(value As Date)
        SetFilter(ViewTableName, "HarvestDate", DbType.DateTime, value, "<=", $"Harvest Date <= {value.ToShortDateString}", GetToParameterName("HarvestDate"))
      End Set
    End Property
    ''' <summary>
    ''' PackrunStartDate has no Set method that takes a separate description, so its description
    ''' always shows the value converted with System.Convert.ToString.
    ''' </summary>
    Public Property PackrunStartDate(Optional arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(ViewTableName, "PackrunStartDate", Date.MinValue)
      End Get
      Set(value As Date)
        SetFilter(ViewTableName, "PackrunStartDate", DbType.DateTime, value, arithOperator, $"Packrun Start Date {arithOperator} {System.Convert.ToString(value)}", "PackrunStartDate")
      End Set
    End Property

    Public Function HasDynamicPackrunStartDate() As Boolean
      ' Looks up by FieldName only, so a dynamic parameter of any type ID counts.
      Return Me.DynamicParameters.Any(Function(fp) fp.FieldName = "PackrunStartDate")
    End Function
    Public Property PackrunStartDateDynamicParameterTypeID As String
      Get
        Dim parameter = Me.DynamicParameters.FirstOrDefault(Function(dp) dp.FieldName = "PackrunStartDate")
        If parameter Is Nothing Then Return String.Empty

        Return parameter.DynamicParameterTypeID
      End Get
      Set(value As String)
        ' Stores the type ID as the dynamic filter for PackrunStartDate with DbType.DateTime.
        SetDynamicFilter(ViewTableName, "PackrunStartDate", DbType.DateTime, value, "PackrunStartDate")
      End Set
    End Property
    Public Sub SetPackrunStartDateDateRange(fromDate As DateTime, toDate As DateTime)
      ' Sets both bounds together. The descriptions read e.g. "Packrun Start Date >= " followed by
      ' the short date.
      SetDateRange(ViewTableName, "PackrunStartDate", fromDate, toDate, $"Packrun Start Date >= {fromDate.ToShortDateString}", $"Packrun Start Date <= {toDate.ToShortDateString}")
    End Sub
    Public Property FromPackrunStartDate() As Date
      Get
        Try
          ' Any failure reading the From bound yields Constants.EmptyDateValue.
          Return CDate(GetFilterParameter(GetFromParameterName("PackrunStartDate")).FieldValue)
        Catch ex As Exception
          Return Constants.EmptyDateValue
        End Try
      End Get
      Set(value As Date)
        ' Lower bound with ">=", stored under the derived From parameter name.
        SetFilter(ViewTableName, "PackrunStartDate", DbType.DateTime, value, ">=", $"Packrun Start Date >= {value.ToShortDateString}", GetFromParameterName("PackrunStartDate"))
      End Set
    End Property
    Public Property ToPackrunStartDate() As Date
      Get
        Try
          ' Any failure reading the To bound yields Constants.EmptyDateValue.
          Return CDate(GetFilterParameter(GetToParameterName("PackrunStartDate")).FieldValue)
        Catch ex As Exception
          Return Constants.EmptyDateValue
        End Try
      End Get
      Set(value As Date)
        ' Upper bound with "<=", stored under the derived To parameter name.
        SetFilter(ViewTableName, "PackrunStartDate", DbType.DateTime, value, "<=", $"Packrun Start Date <= {value.ToShortDateString}", GetToParameterName("PackrunStartDate"))
      End Set
    End Property
    ''' <summary>
    ''' Like PackrunStartDate, this field has no Set method that takes a separate description. The
    ''' getter falls back to Date.MinValue.
    ''' </summary>
    Public Property PackrunEndDate(Optional arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(ViewTableName, "PackrunEndDate", Date.MinValue)
      End Get
      Set(value As Date)
        SetFilter(ViewTableName, "PackrunEndDate", DbType.DateTime, value, arithOperator, $"Packrun End Date {arithOperator} {System.Convert.ToString(value)}", "PackrunEndDate")
      End Set
    End Property

    Public Function HasDynamicPackrunEndDate() As Boolean
      ' True for any dynamic parameter whose FieldName is PackrunEndDate.
      Return Me.DynamicParameters.Any(Function(fp) fp.FieldName = "PackrunEndDate")
    End Function
    Public Property PackrunEndDateDynamicParameterTypeID As String
      Get
        ' Returns String.Empty when no dynamic parameter exists for PackrunEndDate.
        Dim parameter = Me.DynamicParameters.FirstOrDefault(Function(dp) dp.FieldName = "PackrunEndDate")
        If parameter Is Nothing Then Return String.Empty

        Return parameter.DynamicParameterTypeID
      End Get
      Set(value As String)
        SetDynamicFilter(ViewTableName, "PackrunEndDate", DbType.DateTime, value, "PackrunEndDate")
      End Set
    End Property
    Public Sub SetPackrunEndDateDateRange(fromDate As DateTime, toDate As DateTime)
      ' Sets both PackrunEndDate bounds in one call, with culture-formatted short-date
      ' descriptions.
      SetDateRange(ViewTableName, "PackrunEndDate", fromDate, toDate, $"Packrun End Date >= {fromDate.ToShortDateString}", $"Packrun End Date <= {toDate.ToShortDateString}")
    End Sub
    Public Property FromPackrunEndDate() As Date
      Get
        Try
          ' Any failure reading the From bound yields Constants.EmptyDateValue.
          Return CDate(GetFilterParameter(GetFromParameterName("PackrunEndDate")).FieldValue)
        Catch ex As Exception
          Return Constants.EmptyDateValue
        End Try
      End Get
      Set(value As Date)
        ' Lower bound with ">=", stored under the From parameter name.
        SetFilter(ViewTableName, "PackrunEndDate", DbType.DateTime, value, ">=", $"Packrun End Date >= {value.ToShortDateString}", GetFromParameterName("PackrunEndDate"))
      End Set
    End Property
    Public Property ToPackrunEndDate() As Date
      Get
        Try
          ' Any failure reading the To bound yields Constants.EmptyDateValue.
          Return CDate(GetFilterParameter(GetToParameterName("PackrunEndDate")).FieldValue)
        Catch ex As Exception
          Return Constants.EmptyDateValue
        End Try
      End Get
      Set(value As Date)
        ' Upper bound with "<=", stored under the To parameter name.
        SetFilter(ViewTableName, "PackrunEndDate", DbType.DateTime, value, "<=", $"Packrun End Date <= {value.ToShortDateString}", GetToParameterName("PackrunEndDate"))
      End Set
    End Property

    Public Sub SetBestBeforeDate(value As Date, description As String, Optional arithOperator As String = "=")
      ' The caller supplies the description text, joined as "Best Before Date" plus the operator,
      ' a space and the text.
      SetFilter(ViewTableName, "BestBeforeDate", DbType.DateTime, value, arithOperator, "Best Before Date" + arithOperator + " " + description, "BestBeforeDate")
    End Sub
    Public Property BestBeforeDate(Optional arithOperator As String = "=") As Date
      Get
        ' Returns Date.MinValue when no BestBeforeDate filter is stored.
        Return GetFilterValue(Of Date)(ViewTableName, "BestBeforeDate", Date.MinValue)
      End Get
      Set(value As Date)
        SetFilter(ViewTableName, "BestBeforeDate", DbType.DateTime, value, arithOperator, $"Best Before Date {arithOperator} {System.Convert.ToString(value)}", "BestBeforeDate")
      End Set
    End Property

    Public Function HasDynamicBestBeforeDate() As Boolean
      Return Me.DynamicParameters.Any(Function(fp) fp.FieldName = "BestBeforeDate")
    End Function
    Public Property BestBeforeDateDynamicParameterTypeID As String
      Get
        ' Reports the first matching dynamic parameter's type ID, or String.Empty if there is
        ' none.
        Dim parameter = Me.DynamicParameters.FirstOrDefault(Function(dp) dp.FieldName = "BestBeforeDate")
        If parameter Is Nothing Then Return String.Empty

        Return parameter.DynamicParameterTypeID
      End Get
      Set(value As String)
        SetDynamicFilter(ViewTableName, "BestBeforeDate", DbType.DateTime, value, "BestBeforeDate")
      End Set
    End Property
    Public Sub SetBestBeforeDateDateRange(fromDate As DateTime, toDate As DateTime)
      ' Sets both BestBeforeDate bounds together.
      SetDateRange(ViewTableName, "BestBeforeDate", fromDate, toDate, $"Best Before Date >= {fromDate.ToShortDateString}", $"Best Before Date <= {toDate.ToShortDateString}")
    End Sub
    Public Property FromBestBeforeDate() As Date
      Get
        Try
          ' Any failure reading the From bound yields Constants.EmptyDateValue.
          Return CDate(GetFilterParameter(GetFromParameterName("BestBeforeDate")).FieldValue)
        Catch ex As Exception
          Return Constants.EmptyDateValue
        End Try
      End Get
      Set(value As Date)
        ' Lower bound with ">=", stored under the From parameter name.
        SetFilter(ViewTableName, "BestBeforeDate", DbType.DateTime, value, ">=", $"Best Before Date >= {value.ToShortDateString}", GetFromParameterName("BestBeforeDate"))
      End Set
    End Property
    Public Property ToBestBeforeDate() As Date
      Get
        Try
          ' Any failure reading the To bound yields Constants.EmptyDateValue.
          Return CDate(GetFilterParameter(GetToParameterName("BestBeforeDate")).FieldValue)
        Catch ex As Exception
          Return Constants.EmptyDateValue
        End Try
      End Get
      Set(value As Date)
        ' Upper bound with "<=", stored under the To parameter name.
        SetFilter(ViewTableName, "BestBeforeDate", DbType.DateTime, value, "<=", $"Best Before Date <= {value.ToShortDateString}", GetToParameterName("BestBeforeDate"))
      End Set
    End Property

    Public Sub SetDaysSincePacked(value As Integer, description As String, Optional arithOperator As String = "=")
      ' Stored as DbType.Int32. A caller can pass any operator, e.g. ">" with value 30 for pallets
      ' packed more than 30 days ago, together with its own description text.
      SetFilter(ViewTableName, "DaysSincePacked", DbType.Int32, value, arithOperator, "Days Since Packed" + arithOperator + " " + description, "DaysSincePacked")
    End Sub
    Public Property DaysSincePacked(Optional arithOperator As String = "=") As Integer
      Get
        ' Falls back to 0, so a stored filter of 0 cannot be told apart from no filter through
        ' this getter.
        Return GetFilterValue(Of Integer)(ViewTableName, "DaysSincePacked", 0)
      End Get
      Set(value As Integer)
        SetFilter(ViewTableName, "DaysSincePacked", DbType.Int32, value, arithOperator, $"Days Since Packed {arithOperator} {System.Convert.ToString(value)}", "DaysSincePacked")
      End Set
    End Property

    Public Sub SetPackPickingMethodId(value As Integer, description As String, Optional arithOperator As String = "=")
      ' Stores the method ID as Int32, while the description shows the caller's text, such as the
      ' method's name.
      SetFilter(ViewTableName, "PackPickingMethodId", DbType.Int32, value, arithOperator, "Pack Picking Method" + arithOperator + " " + description, "PackPickingMethodId")
    End Sub
    Public Property PackPickingMethodId(Optional arithOperator As String = "=") As Integer
      Get
        ' Falls back to 0 when unset, so an ID of 0 reads back the same as no filter.
        Return GetFilterValue(Of Integer)(ViewTableName, "PackPickingMethodId", 0)
      End Get
      Set(value As Integer)
        SetFilter(ViewTableName, "PackPickingMethodId", DbType.Int32, value, arithOperator, $"Pack Picking Method {arithOperator} {System.Convert.ToString(value)}", "PackPickingMethodId")
      End Set
    End Property

    ''' <summary>
    ''' Gives Nothing when mSysArgs is not set. Otherwise it builds a DataTable from ViewTableName
    ''' grouped on PackPickingMethodId and labelled "Pack Picking Method", using
    ''' GetDataTableGroupedByFieldName.
    ''' </summary>
    Public ReadOnly Property PackPickingMethod_DataSource As DataTable
      Get
        Return If(mSysArgs Is Nothing, Nothing, Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "PackPickingMethodId", "Pack Picking Method"))
      End Get
    End Property
  End Class
End Class
