' Two filter-argument classes nested in ReportDataFactory hold report criteria, one scoped to the
' pack period summary view and one to the packrun schedule report view. Neither class keeps fields
' of its own: every property and Set method forwards to inherited helpers such as SetFilter,
' GetFilterValue and GetFilterParameter, and always passes the class's ViewTableName and a column
' name. Most columns come in a pair: a Set method that takes a caller-supplied description, and an
' indexed property whose setter builds its own text from the value. Each Id column also gets a
' list property and a SetXIds method that write a multi-value filter under the same column key.
' Some Id columns add a _DataSource property that loads combo rows through a business object built
' from mSysArgs.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Partial Public Class ReportDataFactory
  Implements IReportDataFactory

  Partial Public Class PackPeriodSummayCriteriaArguments
    Inherits FilterArguments

    ''' <summary>
    ''' Every base-helper call in this class passes this as its first argument, so values are
    ''' written and looked up under this view name; renaming it changes the key for all of the
    ''' criteria below at once.
    ''' </summary>
    Public Const ViewTableName As String = "vw_PackPeriodSummary"

    'vw_PackPeriodSummary Variety Id property 
    Public Property VarietyIds() As List(Of Object)
      Get
        ' Reads whatever is stored for the VarietyId column. When no parameter exists it returns
        ' an empty list rather than Nothing, so callers can loop over the result without a null
        ' check.
        Dim Param As FilterParameter = GetFilterParameter(PackPeriodSummayCriteriaArguments.ViewTableName, FieldNames.VarietyId)
        If Param Is Nothing Then Return New List(Of Object)
        Dim vals As New List(Of Object)
        ' An IList value, such as a List or an array, is copied item by item into a new list, so
        ' adding to or removing from the result leaves the stored list untouched. Any other value
        ' becomes a one-item list, and that includes a String, because String is not an IList.
        If TypeOf Param.FieldValue Is IList Then
          For Each val As Object In DirectCast(Param.FieldValue, IList)
            vals.Add(val)
          Next
        Else
          vals.Add(Param.FieldValue)
        End If
        Return vals
      End Get
      Set(ByVal value As List(Of Object))
        ' Uses the short SetFilter overload with a fixed "=" and supplies no description text or
        ' parameter name, unlike SetVarietyIds.
        SetFilter(PackPeriodSummayCriteriaArguments.ViewTableName, FieldNames.VarietyId, DbType.Int32, value, "=")
      End Set
    End Property

    ''' <summary>
    ''' values is what gets stored as the filter value; codes only feeds the text argument. The two
    ''' lists are never compared, so their lengths need not match.
    ''' </summary>
    Public Sub SetVarietyIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
      Dim filter As String
      If Not codes Is Nothing Then
        ' Worked example: codes {"GS", "HW"} joins to "GS, HW", which becomes "Variety = (GS,
        ' HW)". An empty list joins to "", so Len is 0 and the text stays empty, which gives the
        ' same result as codes being Nothing.
        filter = String.Join(", ", codes)
        If Len(filter) > 0 Then
          filter = "Variety = (" & filter & ")"
        End If
      Else
        filter = String.Empty
      End If
      ' Unlike the VarietyIds setter, this passes the text and FieldNames.VarietyId as the
      ' trailing parameter name.
      SetFilter(PackPeriodSummayCriteriaArguments.ViewTableName, FieldNames.VarietyId, DbType.Int32, values, "=", filter, FieldNames.VarietyId)
    End Sub

    'vw_PackPeriodSummary Growing Region Id property 
    Public Sub SetGrowingRegionId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
      ' The text takes the caller's description, not the stored value, and has no space before the
      ' operator. For value 4, description "North" and operator "<>", the stored value is 4 and
      ' the text is "Growing Region<> North".
      SetFilter(PackPeriodSummayCriteriaArguments.ViewTableName, FieldNames.GrowingRegionId, DbType.Int32, value, arithOperator, "Growing Region" & arithOperator & Space(1) & description, FieldNames.GrowingRegionId)
    End Sub

    ''' <summary>
    ''' arithOperator only matters to the setter; the getter ignores it, so GrowingRegionId("&gt;")
    ''' reads the same value as GrowingRegionId. Assigning GrowingRegionId("&gt;=") = 3 stores 3
    ''' with "&gt;=" and the text "Growing Region &gt;= 3".
    ''' </summary>
    Public Property GrowingRegionId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        ' 0 is passed as the default for this lookup, so a stored region id of 0 cannot be told
        ' apart from this default.
        Return GetFilterValue(Of Integer)(PackPeriodSummayCriteriaArguments.ViewTableName, FieldNames.GrowingRegionId, 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(PackPeriodSummayCriteriaArguments.ViewTableName, FieldNames.GrowingRegionId, DbType.Int32, value, arithOperator, "Growing Region" & Space(1) & arithOperator & Space(1) & Convert.ToString(value), FieldNames.GrowingRegionId)
      End Set
    End Property

    Public ReadOnly Property GrowingRegion_DataSource() As DataTable
      Get
        ' Without mSysArgs no business object can be built, so Nothing is returned and any control
        ' bound to this must cope with it. Otherwise each read builds a new GrowingRegion and
        ' calls FetchListForComboControl again; nothing is cached here.
        If mSysArgs Is Nothing Then
          Return Nothing
        Else
          Return (New GrowingRegion(mSysArgs)).FetchListForComboControl()
        End If
      End Get
    End Property

    'PackPeriod Summary Growing Region Ids
    Public Property GrowingRegionIds() As List(Of Object)
      Get
        ' Uses the same view and GrowingRegionId field that the scalar property and both Set
        ' methods write, so a single value stored by GrowingRegionId = 7 comes back here as {7}.
        Dim Param As FilterParameter = GetFilterParameter(PackPeriodSummayCriteriaArguments.ViewTableName, FieldNames.GrowingRegionId)
        If Param Is Nothing Then Return New List(Of Object)
        Dim vals As New List(Of Object)
        If TypeOf Param.FieldValue Is IList Then
          For Each val As Object In DirectCast(Param.FieldValue, IList)
            vals.Add(val)
          Next
        Else
          vals.Add(Param.FieldValue)
        End If
        Return vals
      End Get
      Set(ByVal value As List(Of Object))
        ' Like VarietyIds, this writes the list with "=" and no description text or parameter
        ' name.
        SetFilter(PackPeriodSummayCriteriaArguments.ViewTableName, FieldNames.GrowingRegionId, DbType.Int32, value, "=")
      End Set
    End Property

    Public Sub SetGrowingRegionIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
      Dim filter As String
      If Not codes Is Nothing Then
        filter = String.Join(", ", codes)
        If Len(filter) > 0 Then
          ' String.Join calls ToString on each code, so integer codes {1, 2} give "Growing Region
          ' = (1, 2)".
          filter = "Growing Region = (" & filter & ")"
        End If
      Else
        filter = String.Empty
      End If
      SetFilter(PackPeriodSummayCriteriaArguments.ViewTableName, FieldNames.GrowingRegionId, DbType.Int32, values, "=", filter, FieldNames.GrowingRegionId)
    End Sub

    'vw_PackPeriodSummary Export Trays property 
    Public Sub SetExportTrays(ByVal value As Double, ByVal description As String, Optional ByVal arithOperator As String = "=")
      ' Stored as DbType.Double. The text uses the caller's description with no space before the
      ' operator.
      SetFilter(PackPeriodSummayCriteriaArguments.ViewTableName, FieldNames.ExportTrays, DbType.Double, value, arithOperator, "Export Trays" & arithOperator & Space(1) & description, FieldNames.ExportTrays)
    End Sub

    ''' <summary>
    ''' As with the other indexed properties, the getter ignores arithOperator; only assignment
    ''' applies it.
    ''' </summary>
    Public Property ExportTrays(Optional ByVal arithOperator As String = "=") As Double
      Get
        Return GetFilterValue(Of Double)(PackPeriodSummayCriteriaArguments.ViewTableName, FieldNames.ExportTrays, 0)
      End Get
      Set(ByVal value As Double)
        ' Convert.ToString formats with the current culture, so ExportTrays("<") = 12.5 can
        ' produce "Export Trays < 12,5" on a machine that uses a decimal comma.
        SetFilter(PackPeriodSummayCriteriaArguments.ViewTableName, FieldNames.ExportTrays, DbType.Double, value, arithOperator, "Export Trays" & Space(1) & arithOperator & Space(1) & Convert.ToString(value), FieldNames.ExportTrays)
      End Set
    End Property

    'vw_PackPeriodSummary Harvest Date property 
    Public Sub SetHarvestDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
      ' The value is passed as DbType.DateTime. The text shows the caller's description, not the
      ' date value.
      SetFilter(PackPeriodSummayCriteriaArguments.ViewTableName, FieldNames.HarvestDate, DbType.DateTime, value, arithOperator, "Harvest Date" & arithOperator & Space(1) & description, FieldNames.HarvestDate)
    End Sub

    Public Property HarvestDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        ' Date.MinValue is the default here, while FromHarvestDate and ToHarvestDate use
        ' Constants.EmptyDateValue. A test for "not set" must compare against the default that
        ' belongs to the getter it calls.
        Return GetFilterValue(Of Date)(PackPeriodSummayCriteriaArguments.ViewTableName, FieldNames.HarvestDate, Date.MinValue)
      End Get
      Set(ByVal value As Date)
        ' Convert.ToString on a Date includes the time part, unlike the range texts below, which
        ' use ToShortDateString.
        SetFilter(PackPeriodSummayCriteriaArguments.ViewTableName, FieldNames.HarvestDate, DbType.DateTime, value, arithOperator, "Harvest Date" & Space(1) & arithOperator & Space(1) & Convert.ToString(value), FieldNames.HarvestDate)
      End Set
    End Property

    Public Function HasDynamicHarvestDate() As Boolean
      ' Delegates to the base check for a dynamic parameter on HarvestDate.
      ' HarvestDateDynamicParameterTypeID reads that same parameter.
      Return HasDynamicParameter(PackPeriodSummayCriteriaArguments.ViewTableName, FieldNames.HarvestDate)
    End Function

    Public Property HarvestDateDynamicParameterTypeID() As String
      Get
        Dim dynParam As DynamicFilterParameter = GetDynamicFilterParameter(PackPeriodSummayCriteriaArguments.ViewTableName, FieldNames.HarvestDate)
        ' With no dynamic parameter this returns String.Empty, not Nothing, so an empty string is
        ' the "none" value.
        If dynParam Is Nothing Then
          Return String.Empty
        Else
          Return dynParam.DynamicParameterTypeID
        End If
      End Get
      Set(ByVal value As String)
        ' Stores the type id string against HarvestDate with DbType.DateTime and no operator; the
        ' type id, not a date, is what is passed.
        SetDynamicFilter(PackPeriodSummayCriteriaArguments.ViewTableName, FieldNames.HarvestDate, DbType.DateTime, value, FieldNames.HarvestDate)
      End Set
    End Property

    Public Sub SetHarvestDateDateRange(ByVal fromDate As DateTime, ByVal toDate As DateTime)
      ' Sets both bounds in one call, each with its own text. ToShortDateString uses the current
      ' culture's short pattern and leaves out the time, even though the full DateTime values are
      ' passed.
      SetDateRange(PackPeriodSummayCriteriaArguments.ViewTableName, FieldNames.HarvestDate, fromDate, toDate, "Harvest Date >= " & fromDate.ToShortDateString, "Harvest Date <= " & toDate.ToShortDateString)
    End Sub

    Public Property FromHarvestDate() As Date
      Get
        ' The parameter name from GetFromParameterName lets a lower bound sit alongside an upper
        ' bound on the same HarvestDate field; this overload of GetFilterValue takes that name
        ' before the default.
        Return GetFilterValue(Of Date)(PackPeriodSummayCriteriaArguments.ViewTableName, FieldNames.HarvestDate, Me.GetFromParameterName(FieldNames.HarvestDate), Torvovia.Interfaces.Constants.EmptyDateValue)
      End Get
      Set(ByVal value As Date)
        ' The operator is fixed at ">=", so the lower bound includes fromDate itself.
        SetFilter(PackPeriodSummayCriteriaArguments.ViewTableName, FieldNames.HarvestDate, DbType.DateTime, value, ">=", "Harvest Date >= " & value.ToShortDateString, Me.GetFromParameterName(FieldNames.HarvestDate))
      End Set
    End Property

    Public Property ToHarvestDate() As Date
      Get
        ' Reads the upper bound under the name from GetToParameterName and defaults to
        ' Constants.EmptyDateValue.
        Return GetFilterValue(Of Date)(PackPeriodSummayCriteriaArguments.ViewTableName, FieldNames.HarvestDate, Me.GetToParameterName(FieldNames.HarvestDate), Torvovia.Interfaces.Constants.EmptyDateValue)
      End Get
      Set(ByVal value As Date)
        ' The operator is fixed at "<=", so the upper bound includes the given DateTime.
        SetFilter(PackPeriodSummayCriteriaArguments.ViewTableName, FieldNames.HarvestDate, DbType.DateTime, value, "<=", "Harvest Date <= " & value.ToShortDateString, Me.GetToParameterName(FieldNames.HarvestDate))
      End Set
    End Property


    'vw_PackPeriodSummary Export Trays Per Bin property 
    Public Sub SetExportTraysPerBin(ByVal value As Double, ByVal description As String, Optional ByVal arithOperator As String = "=")
      ' Double column; the text follows the same "Name<op> description" layout as the other Set
      ' methods.
      SetFilter(PackPeriodSummayCriteriaArguments.ViewTableName, FieldNames.ExportTraysPerBin, DbType.Double, value, arithOperator, "Export Trays Per Bin" & arithOperator & Space(1) & description, FieldNames.ExportTraysPerBin)
    End Sub

    Public Property ExportTraysPerBin(Optional ByVal arithOperator As String = "=") As Double
      Get
        ' 0 is passed as the default, so a stored 0 and no filter read the same here.
        Return GetFilterValue(Of Double)(PackPeriodSummayCriteriaArguments.ViewTableName, FieldNames.ExportTraysPerBin, 0)
      End Get
      Set(ByVal value As Double)
        SetFilter(PackPeriodSummayCriteriaArguments.ViewTableName, FieldNames.ExportTraysPerBin, DbType.Double, value, arithOperator, "Export Trays Per Bin" & Space(1) & arithOperator & Space(1) & Convert.ToString(value), FieldNames.ExportTraysPerBin)
      End Set
    End Property

    'vw_PackPeriodSummary Packrun Code property 
    Public Sub SetPackrunCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      ' Stored as DbType.String, so the comparison operator is passed through exactly as the
      ' caller gives it.
      SetFilter(PackPeriodSummayCriteriaArguments.ViewTableName, FieldNames.PackrunCode, DbType.String, value, arithOperator, "Packrun Code" & arithOperator & Space(1) & description, FieldNames.PackrunCode)
    End Sub

    Public Property PackrunCode(Optional ByVal arithOperator As String = "=") As String
      Get
        ' String.Empty is the default, so an empty code and no filter read the same.
        Return GetFilterValue(Of String)(PackPeriodSummayCriteriaArguments.ViewTableName, FieldNames.PackrunCode, String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(PackPeriodSummayCriteriaArguments.ViewTableName, FieldNames.PackrunCode, DbType.String, value, arithOperator, "Packrun Code" & Space(1) & arithOperator & Space(1) & Convert.ToString(value), FieldNames.PackrunCode)
      End Set
    End Property

    'vw_PackPeriodSummary Export Pack Percentage property 
    Public Sub SetExportPackPercentage(ByVal value As Double, ByVal description As String, Optional ByVal arithOperator As String = "=")
      ' Double column; the caller's description, not the number, appears in the text.
      SetFilter(PackPeriodSummayCriteriaArguments.ViewTableName, FieldNames.ExportPackPercentage, DbType.Double, value, arithOperator, "Export Pack Percentage" & arithOperator & Space(1) & description, FieldNames.ExportPackPercentage)
    End Sub

    Public Property ExportPackPercentage(Optional ByVal arithOperator As String = "=") As Double
      Get
        Return GetFilterValue(Of Double)(PackPeriodSummayCriteriaArguments.ViewTableName, FieldNames.ExportPackPercentage, 0)
      End Get
      Set(ByVal value As Double)
        ' The text uses Convert.ToString(value) with the current culture, as ExportTrays does.
        SetFilter(PackPeriodSummayCriteriaArguments.ViewTableName, FieldNames.ExportPackPercentage, DbType.Double, value, arithOperator, "Export Pack Percentage" & Space(1) & arithOperator & Space(1) & Convert.ToString(value), FieldNames.ExportPackPercentage)
      End Set
    End Property

    'vw_PackPeriodSummary Season Id property 
    Public Sub SetSeasonId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
      ' The text reads "Season<op> description", for example "Season= Current" for operator "="
      ' and description "Current".
      SetFilter(PackPeriodSummayCriteriaArguments.ViewTableName, FieldNames.SeasonId, DbType.Int32, value, arithOperator, "Season" & arithOperator & Space(1) & description, FieldNames.SeasonId)
    End Sub

    Public Property SeasonId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        ' 0 is the default passed for a missing SeasonId.
        Return GetFilterValue(Of Integer)(PackPeriodSummayCriteriaArguments.ViewTableName, FieldNames.SeasonId, 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(PackPeriodSummayCriteriaArguments.ViewTableName, FieldNames.SeasonId, DbType.Int32, value, arithOperator, "Season" & Space(1) & arithOperator & Space(1) & Convert.ToString(value), FieldNames.SeasonId)
      End Set
    End Property

    'Season Ids
    Public Property SeasonIds() As List(Of Object)
      Get
        ' Shares the SeasonId key with SeasonId and SetSeasonId, so a single scalar value comes
        ' back as a one-item list.
        Dim Param As FilterParameter = GetFilterParameter(PackPeriodSummayCriteriaArguments.ViewTableName, FieldNames.SeasonId)
        If Param Is Nothing Then Return New List(Of Object)
        Dim vals As New List(Of Object)
        If TypeOf Param.FieldValue Is IList Then
          For Each val As Object In DirectCast(Param.FieldValue, IList)
            vals.Add(val)
          Next
        Else
          vals.Add(Param.FieldValue)
        End If
        Return vals
      End Get
      Set(ByVal value As List(Of Object))
        ' Writes the list with "=" and no text or parameter name; SetSeasonIds supplies both.
        SetFilter(PackPeriodSummayCriteriaArguments.ViewTableName, FieldNames.SeasonId, DbType.Int32, value, "=")
      End Set
    End Property

    Public Sub SetSeasonIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
      Dim filter As String
      If Not codes Is Nothing Then
        filter = String.Join(", ", codes)
        If Len(filter) > 0 Then
          ' For codes {"S1", "S2"} the text becomes "Season = (S1, S2)". Empty or Nothing codes
          ' leave the text empty.
          filter = "Season = (" & filter & ")"
        End If
      Else
        filter = String.Empty
      End If
      SetFilter(PackPeriodSummayCriteriaArguments.ViewTableName, FieldNames.SeasonId, DbType.Int32, values, "=", filter, FieldNames.SeasonId)
    End Sub

    'vw_PackPeriodSummary Season Code property 
    Public Sub SetSeasonCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      ' String column; the caller's description goes into the text while value is what gets
      ' stored.
      SetFilter(PackPeriodSummayCriteriaArguments.ViewTableName, FieldNames.SeasonCode, DbType.String, value, arithOperator, "Season Code" & arithOperator & Space(1) & description, FieldNames.SeasonCode)
    End Sub

    Public Property SeasonCode(Optional ByVal arithOperator As String = "=") As String
      Get
        ' String.Empty is the default for a missing season code.
        Return GetFilterValue(Of String)(PackPeriodSummayCriteriaArguments.ViewTableName, FieldNames.SeasonCode, String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(PackPeriodSummayCriteriaArguments.ViewTableName, FieldNames.SeasonCode, DbType.String, value, arithOperator, "Season Code" & Space(1) & arithOperator & Space(1) & Convert.ToString(value), FieldNames.SeasonCode)
      End Set
    End Property

    ''' <summary>
    ''' The string values, not the constant names, are the column keys passed to the base helpers;
    ''' for example MmCount passes "MMCount". Changing a value therefore changes which stored
    ''' criteria every member that uses it reads and writes.
    ''' </summary>
    Public Class FieldNames
      Public Const PackrunId As String = "PackrunId"
      Public Const SupplierId As String = "SupplierId"
      Public Const SupplierCode As String = "SupplierCode"
      Public Const SupplierDescription As String = "SupplierDescription"
      Public Const TippedBins As String = "TippedBins"
      Public Const TippedWeight As String = "TippedWeight"
      Public Const StartDateTime As String = "StartDateTime"
      Public Const Trays As String = "Trays"
      Public Const GradeId As String = "GradeId"
      Public Const ProductSizeId As String = "ProductSizeId"
      Public Const ProductSizeCode As String = "ProductSizeCode"
      Public Const ProductSizeDescription As String = "ProductSizeDescription"
      Public Const MmCount As String = "MMCount"
      Public Const AverageSize As String = "AverageSize"
      Public Const VarietyId As String = "VarietyId"
      Public Const GrowingRegionId As String = "GrowingRegionId"
      Public Const ExportTrays As String = "ExportTrays"
      Public Const HarvestDate As String = "HarvestDate"
      Public Const ExportTraysPerBin As String = "ExportTraysPerBin"
      Public Const PackrunCode As String = "PackrunCode"
      Public Const ExportPackPercentage As String = "ExportPackPercentage"
      Public Const SeasonId As String = "SeasonId"
      Public Const SeasonCode As String = "SeasonCode"
    End Class

  End Class

  <System.Reflection.DefaultMember("PackrunId")>
  Partial Public Class PackrunScheduleReportCriteriaArguments
    Inherits FilterArguments

    ''' <summary>
    ''' This class passes the schedule view name to every base call, in place of the summary view
    ''' name.
    ''' </summary>
    Public Const ViewTableName As String = "vw_PackrunScheduleReport"

    ''' <summary>
    ''' Creates an empty set of criteria.
    ''' </summary>
    Public Sub New()
      MyBase.New()
    End Sub

    Public Sub New(args As FilterArguments)
      MyBase.New()
      ' Runs after MyBase.New so the base object exists before LoadFromBaseArgs takes its state
      ' from args.
      LoadFromBaseArgs(args)
    End Sub
    Public Sub SetPackrunId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
      ' The column key here is a literal, and it must match "PackrunId" in the property, the list
      ' members and RadPropertyKey for those members to read and write the same parameter.
      SetFilter(PackrunScheduleReportCriteriaArguments.ViewTableName, "PackrunId", DbType.Int32, value, arithOperator, "Packrun" & arithOperator & Space(1) & description, "PackrunId")
    End Sub

    '''<sumary>
    '''Packrun Id
    '''</sumary>
    <RadListFilter(True, 0)>
    <RadPropertyKey(PackrunScheduleReportCriteriaArguments.ViewTableName, "PackrunId")>
    <UIHint("MultiSelectPackruns")>
    <DisplayName("Packrun")>
    Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        ' The getter ignores arithOperator; 0 is the default passed for a missing PackrunId.
        Return GetFilterValue(Of Integer)(PackrunScheduleReportCriteriaArguments.ViewTableName, "PackrunId", 0)
      End Get
      Set(ByVal value As Integer)
        ' Every operand is a String, so + joins them just as & would, giving for example "Packrun
        ' = 12".
        SetFilter(PackrunScheduleReportCriteriaArguments.ViewTableName, "PackrunId", DbType.Int32, value, arithOperator, "Packrun" + Space(1) + arithOperator + Space(1) + Convert.ToString(value), "PackrunId")
      End Set
    End Property

    Public ReadOnly Property Packrun_DataSource() As DataTable
      Get
        ' Returns Nothing without mSysArgs; otherwise each read builds a new Packrun and fetches
        ' its combo list again.
        If mSysArgs Is Nothing Then
          Return Nothing
        Else
          Return (New Packrun(mSysArgs)).FetchListForComboControl()
        End If
      End Get
    End Property

    Public Property PackrunIds() As List(Of Object)
      Get
        ' Reads the PackrunId parameter; a scalar value written through PackrunId comes back as a
        ' one-item list, and a missing parameter gives an empty list.
        Dim Param As FilterParameter = GetFilterParameter(PackrunScheduleReportCriteriaArguments.ViewTableName, "PackrunId")
        If Param Is Nothing Then Return New List(Of Object)
        Dim vals As New List(Of Object)
        If TypeOf Param.FieldValue Is IList Then
          For Each val As Object In DirectCast(Param.FieldValue, IList)
            vals.Add(val)
          Next
        Else
          vals.Add(Param.FieldValue)
        End If
        Return vals
      End Get
      Set(ByVal value As List(Of Object))
        SetFilter(PackrunScheduleReportCriteriaArguments.ViewTableName, "PackrunId", DbType.Int32, value, "=")
      End Set
    End Property

    Public Sub SetPackrunIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
      Dim filter As String
      If Not codes Is Nothing Then
        filter = String.Join(", ", codes)
        If Len(filter) > 0 Then
          ' For codes {"P1", "P2"} the text becomes "Packrun = (P1, P2)".
          filter = "Packrun = (" & filter & ")"
        End If
      Else
        filter = String.Empty
      End If
      SetFilter(PackrunScheduleReportCriteriaArguments.ViewTableName, "PackrunId", DbType.Int32, values, "=", filter, "PackrunId")
    End Sub

    Public Sub SetProduceId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
      ' The text reads "Produce<op> description", while value is what gets stored as DbType.Int32.
      SetFilter(PackrunScheduleReportCriteriaArguments.ViewTableName, "ProduceId", DbType.Int32, value, arithOperator, "Produce" & arithOperator & Space(1) & description, "ProduceId")
    End Sub

    '''<sumary>
    '''ProduceId
    '''</sumary>
    <RadListFilter()>
    <RadPropertyKey(PackrunScheduleReportCriteriaArguments.ViewTableName, "ProduceId")>
    <UIHint("MultiSelectProduces")>
    Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        ' 0 is the default passed for a missing ProduceId; the getter ignores arithOperator.
        Return GetFilterValue(Of Integer)(PackrunScheduleReportCriteriaArguments.ViewTableName, "ProduceId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(PackrunScheduleReportCriteriaArguments.ViewTableName, "ProduceId", DbType.Int32, value, arithOperator, "Produce" + Space(1) + arithOperator + Space(1) + Convert.ToString(value), "ProduceId")
      End Set
    End Property

    Public ReadOnly Property Produce_DataSource() As DataTable
      Get
        ' Returns Nothing without mSysArgs; otherwise a new Produce fetches its combo rows on
        ' every read.
        If mSysArgs Is Nothing Then
          Return Nothing
        Else
          Return (New Produce(mSysArgs)).FetchListForComboControl()
        End If
      End Get
    End Property

    Public Property ProduceIds() As List(Of Object)
      Get
        ' Same list read-back as the other Ids properties, keyed by "ProduceId".
        Dim Param As FilterParameter = GetFilterParameter(PackrunScheduleReportCriteriaArguments.ViewTableName, "ProduceId")
        If Param Is Nothing Then Return New List(Of Object)
        Dim vals As New List(Of Object)
        If TypeOf Param.FieldValue Is IList Then
          For Each val As Object In DirectCast(Param.FieldValue, IList)
            vals.Add(val)
          Next
        Else
          vals.Add(Param.FieldValue)
        End If
        Return vals
      End Get
      Set(ByVal value As List(Of Object))
        SetFilter(PackrunScheduleReportCriteriaArguments.ViewTableName, "ProduceId", DbType.Int32, value, "=")
      End Set
    End Property

    Public Sub SetProduceIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
      Dim filter As String
      If Not codes Is Nothing Then
        filter = String.Join(", ", codes)
        If Len(filter) > 0 Then
          ' Empty or Nothing codes leave the text empty; otherwise a list such as {"A"} gives
          ' "Produce = (A)".
          filter = "Produce = (" & filter & ")"
        End If
      Else
        filter = String.Empty
      End If
      SetFilter(PackrunScheduleReportCriteriaArguments.ViewTableName, "ProduceId", DbType.Int32, values, "=", filter, "ProduceId")
    End Sub

    Public Sub SetPackrunTypeId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
      ' The key is "PackrunTypeID" with capital ID, which differs from the property name. All the
      ' PackrunType members and RadPropertyKey use this exact spelling, and a mismatch would split
      ' them onto different keys.
      SetFilter(PackrunScheduleReportCriteriaArguments.ViewTableName, "PackrunTypeID", DbType.Int32, value, arithOperator, "Packrun Type" & arithOperator & Space(1) & description, "PackrunTypeID")
    End Sub

    '''<sumary>
    '''Packrun Type Id
    '''</sumary>
    <RadListFilter()>
    <RadPropertyKey(PackrunScheduleReportCriteriaArguments.ViewTableName, "PackrunTypeID")>
    <UIHint("MultiSelectPackrunTypes")>
    <DisplayName("Packrun Type")>
    Public Property PackrunTypeId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        ' 0 is the default passed for a missing packrun type.
        Return GetFilterValue(Of Integer)(PackrunScheduleReportCriteriaArguments.ViewTableName, "PackrunTypeID", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(PackrunScheduleReportCriteriaArguments.ViewTableName, "PackrunTypeID", DbType.Int32, value, arithOperator, "Packrun Type" + Space(1) + arithOperator + Space(1) + Convert.ToString(value), "PackrunTypeID")
      End Set
    End Property

    Public ReadOnly Property PackrunType_DataSource() As DataTable
      Get
        If mSysArgs Is Nothing Then
          Return Nothing
        Else
          ' Returns Nothing without mSysArgs; otherwise a new PackrunType loads its combo rows on
          ' each read.
          Return (New PackrunType(mSysArgs)).FetchListForComboControl()
        End If
      End Get
    End Property

    Public Property PackrunTypeIds() As List(Of Object)
      Get
        ' Reads "PackrunTypeID"; a single value is wrapped, and a missing parameter gives an empty
        ' list.
        Dim Param As FilterParameter = GetFilterParameter(PackrunScheduleReportCriteriaArguments.ViewTableName, "PackrunTypeID")
        If Param Is Nothing Then Return New List(Of Object)
        Dim vals As New List(Of Object)
        If TypeOf Param.FieldValue Is IList Then
          For Each val As Object In DirectCast(Param.FieldValue, IList)
            vals.Add(val)
          Next
        Else
          vals.Add(Param.FieldValue)
        End If
        Return vals
      End Get
      Set(ByVal value As List(Of Object))
        SetFilter(PackrunScheduleReportCriteriaArguments.ViewTableName, "PackrunTypeID", DbType.Int32, value, "=")
      End Set
    End Property

    Public Sub SetPackrunTypeIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
      Dim filter As String
      If Not codes Is Nothing Then
        filter = String.Join(", ", codes)
        If Len(filter) > 0 Then
          ' For codes {"T1"} the text becomes "Packrun Type = (T1)".
          filter = "Packrun Type = (" & filter & ")"
        End If
      Else
        filter = String.Empty
      End If
      SetFilter(PackrunScheduleReportCriteriaArguments.ViewTableName, "PackrunTypeID", DbType.Int32, values, "=", filter, "PackrunTypeID")
    End Sub

    Public Sub SetRegradePackrunId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
      ' The text reads "Regrade Packrun<op> description"; value is stored as DbType.Int32 under
      ' "RegradePackrunId".
      SetFilter(PackrunScheduleReportCriteriaArguments.ViewTableName, "RegradePackrunId", DbType.Int32, value, arithOperator, "Regrade Packrun" & arithOperator & Space(1) & description, "RegradePackrunId")
    End Sub

    '''<sumary>
    '''Regrade Packrun Id
    '''</sumary>
    <RadListFilter()>
    <RadPropertyKey(PackrunScheduleReportCriteriaArguments.ViewTableName, "RegradePackrunId")>
    <UIHint("MultiSelectPackruns")>
    <DisplayName("Regrade Packrun")>
    Public Property RegradePackrunId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        ' 0 is the default passed for a missing regrade packrun.
        Return GetFilterValue(Of Integer)(PackrunScheduleReportCriteriaArguments.ViewTableName, "RegradePackrunId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(PackrunScheduleReportCriteriaArguments.ViewTableName, "RegradePackrunId", DbType.Int32, value, arithOperator, "Regrade Packrun" + Space(1) + arithOperator + Space(1) + Convert.ToString(value), "RegradePackrunId")
      End Set
    End Property

    Public ReadOnly Property RegradePackrun_DataSource() As DataTable
      Get
        If mSysArgs Is Nothing Then
          Return Nothing
        Else
          ' Builds a Packrun just as Packrun_DataSource does, so both properties offer the same
          ' combo rows.
          Return (New Packrun(mSysArgs)).FetchListForComboControl()
        End If
      End Get
    End Property

    Public Property RegradePackrunIds() As List(Of Object)
      Get
        ' Reads "RegradePackrunId"; a scalar is returned as a one-item list.
        Dim Param As FilterParameter = GetFilterParameter(PackrunScheduleReportCriteriaArguments.ViewTableName, "RegradePackrunId")
        If Param Is Nothing Then Return New List(Of Object)
        Dim vals As New List(Of Object)
        If TypeOf Param.FieldValue Is IList Then
          For Each val As Object In DirectCast(Param.FieldValue, IList)
            vals.Add(val)
          Next
        Else
          vals.Add(Param.FieldValue)
        End If
        Return vals
      End Get
      Set(ByVal value As List(Of Object))
        SetFilter(PackrunScheduleReportCriteriaArguments.ViewTableName, "RegradePackrunId", DbType.Int32, value, "=")
      End Set
    End Property

    Public Sub SetRegradePackrunIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
      Dim filter As String
      If Not codes Is Nothing Then
        filter = String.Join(", ", codes)
        If Len(filter) > 0 Then
          ' For codes {"P1"} the text becomes "Regrade Packrun = (P1)".
          filter = "Regrade Packrun = (" & filter & ")"
        End If
      Else
        filter = String.Empty
      End If
      SetFilter(PackrunScheduleReportCriteriaArguments.ViewTableName, "RegradePackrunId", DbType.Int32, values, "=", filter, "RegradePackrunId")
    End Sub

    Public Sub SetPackrunCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      ' Same column name as the summary class's PackrunCode, but stored under this class's view
      ' name.
      SetFilter(PackrunScheduleReportCriteriaArguments.ViewTableName, "PackrunCode", DbType.String, value, arithOperator, "Packrun Code" & arithOperator & Space(1) & description, "PackrunCode")
    End Sub

    Public Property PackrunCode(Optional ByVal arithOperator As String = "=") As String
      Get
        ' String.Empty is the default for a missing packrun code.
        Return GetFilterValue(Of String)(PackrunScheduleReportCriteriaArguments.ViewTableName, "PackrunCode", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(PackrunScheduleReportCriteriaArguments.ViewTableName, "PackrunCode", DbType.String, value, arithOperator, "Packrun Code" + Space(1) + arithOperator + Space(1) + Convert.ToString(value), "PackrunCode")
      End Set
    End Property

    Public Sub SetSupplierDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      ' String column; the caller's description, not value, appears in the text.
      SetFilter(PackrunScheduleReportCriteriaArguments.ViewTableName, "SupplierDescription", DbType.String, value, arithOperator, "Supplier Description" & arithOperator & Space(1) & description, "SupplierDescription")
    End Sub

    '''<sumary>
    '''Supplier Description
    '''</sumary>
    <RadPropertyKey(PackrunScheduleReportCriteriaArguments.ViewTableName, "SupplierDescription")>
    Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        ' This property carries only RadPropertyKey, without the list-filter, UIHint or
        ' DisplayName attributes the Id properties have.
        Return GetFilterValue(Of String)(PackrunScheduleReportCriteriaArguments.ViewTableName, "SupplierDescription", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(PackrunScheduleReportCriteriaArguments.ViewTableName, "SupplierDescription", DbType.String, value, arithOperator, "Supplier Description" + Space(1) + arithOperator + Space(1) + Convert.ToString(value), "SupplierDescription")
      End Set
    End Property

    Public Sub SetTippedQuantity(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
      ' Only this Set method exists for TippedQuantity; no member in this class reads the value
      ' back.
      SetFilter(PackrunScheduleReportCriteriaArguments.ViewTableName, "TippedQuantity", DbType.Int32, value, arithOperator, "Tipped Quantity" & arithOperator & Space(1) & description, "TippedQuantity")
    End Sub


  End Class
End Class
