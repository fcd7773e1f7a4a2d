' Collects the filter conditions for two report views by storing field, operator and value entries
' in the filter store inherited from Torvovia.Core.FilterArguments. Most fields have a pair of
' members. A Set... method takes a description from the caller. A property takes an optional
' operator, builds the description itself from a label, the operator and the value, and its getter
' reads the stored value back with a type default. Both members of a pair pass the same view name,
' field name, DbType and parameter key, so they write to the same entry. The credit note criteria
' also handle lists of IDs, date ranges and dynamic date parameters, which go through other
' inherited helpers.
Partial Public Class ReportDataFactory
    Implements Torvovia.Core.IReportDataFactory

    Partial Public Class LabourCostingPivotCriteriaArguments
        Inherits Torvovia.Core.FilterArguments

        ''' <summary>
        ''' Column names in the labour costing view. The names that contain spaces or a percent sign
        ''' are bracketed, and every constant is passed exactly as written as the field argument to
        ''' SetFilter and GetFilterValue. Renaming a constant changes the column that the filter
        ''' targets.
        ''' </summary>
        Public Class FieldNames
            Public Const PackrunId As String = "PackrunId"
            Public Const PackrunCode As String = "PackrunCode"
            Public Const StartDate As String = "StartDate"
            Public Const EndDate As String = "[End Date]"
            Public Const StartTime As String = "[Start Time]"
            Public Const EndTime As String = "[End Time]"
            Public Const FacilityId As String = "FacilityId"
            Public Const FacilityCode As String = "[Facility Code]"
            Public Const FacilityDescription As String = "[Facility Description]"
            Public Const GraderId As String = "GraderId"
            Public Const GraderCode As String = "GraderCode"
            Public Const GraderDescription As String = "GraderDescription"
            Public Const LabourCost As String = "[Labour Cost]"
            Public Const RunningTime As String = "[Running Time]"
            Public Const RunningHours As String = "[Running Hours]"
            Public Const ManHours As String = "[Man Hours]"
            Public Const BinsTipped As String = "[Bins Tipped]"
            Public Const TippedWeight As String = "[Tipped Weight]"
            Public Const UnitsPacked As String = "[Units Packed]"
            Public Const PackedWeight As String = "[Packed Weight]"
            Public Const Packout As String = "[Packout %]"
            Public Const CostPerUnitPacked As String = "[Cost Per Unit Packed]"
            Public Const CostPerKgPacked As String = "[Cost Per Kg Packed]"
            Public Const CostPerHour As String = "[Cost Per Hour]"
            Public Const CostPerManHour As String = "[Cost Per Man Hour]"
            Public Const TippedPerHour As String = "[Tipped Per Hour]"
            Public Const TippedPerManHour As String = "[Tipped Per Man Hour]"
            Public Const PackedPerHour As String = "[Packed Per Hour]"
            Public Const PackedPerManHour As String = "[Packed Per Man Hour]"
        End Class

        ''' <summary>
        ''' Stores a running time condition as text with DbType.String. The caller's description is
        ''' appended after the label and operator, with no space before the operator. For example,
        ''' "&gt;" with the description "2h" gives "[ Running  Time]&gt; 2h".
        ''' </summary>
        Public Sub SetRunningTime(ByVal value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName,
                      FieldNames.RunningTime,
                      DbType.String,
                      value, arithOperator, "[ Running  Time]" & arithOperator & " " & description, "RunningTime")
        End Sub

        ''' <summary>
        ''' The optional argument lets callers write args.RunningTime("&gt;=") = "02:00", and the
        ''' setter uses that argument as the operator. The getter ignores the argument and returns
        ''' the stored value for the field, falling back to String.Empty.
        ''' </summary>
        Public Property RunningTime(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.RunningTime, String.Empty)
            End Get
            Set(ByVal value As String)
                ' The description here is built from the FieldNames constant, not the spaced label
                ' used by SetRunningTime. The example above gives "[Running Time] >= 02:00", so
                ' the two members of the pair describe the same condition with different text.
                SetFilter(ViewTableName,
                          FieldNames.RunningTime,
                          DbType.String,
                          value, arithOperator, FieldNames.RunningTime & " " & arithOperator & " " & Convert.ToString(value), "RunningTime")
            End Set
        End Property

        ''' <summary>
        ''' Decimal version of the pattern for running hours. The description uses the caller's
        ''' text, so the displayed text can differ from the value that is actually filtered on.
        ''' </summary>
        Public Sub SetRunningHours(ByVal value As Decimal, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName,
                      FieldNames.RunningHours,
                      DbType.Decimal,
                      value, arithOperator, "[ Running  Hours]" & arithOperator & " " & description, "RunningHours")
        End Sub

        ''' <summary>
        ''' The getter passes 0 as the fallback, so a caller cannot tell a stored condition of 0
        ''' from no condition at all.
        ''' </summary>
        Public Property RunningHours(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, FieldNames.RunningHours, 0)
            End Get
            Set(ByVal value As Decimal)
                ' Convert.ToString on a Decimal follows the current culture, so 7.5 can appear as
                ' "7,5" in the description while the stored value stays numeric.
                SetFilter(ViewTableName,
                          FieldNames.RunningHours,
                          DbType.Decimal,
                          value, arithOperator, FieldNames.RunningHours & " " & arithOperator & " " & Convert.ToString(value), "RunningHours")
            End Set
        End Property

        ''' <summary>
        ''' Man hours filter, stored as DbType.Decimal under the key "ManHours". The description is
        ''' the spaced label, the operator and the caller's text.
        ''' </summary>
        Public Sub SetManHours(ByVal value As Decimal, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName,
                      FieldNames.ManHours,
                      DbType.Decimal,
                      value, arithOperator, "[ Man  Hours]" & arithOperator & " " & description, "ManHours")
        End Sub

        ''' <summary>
        ''' Returns 0 when the inherited lookup falls back to its default. The operator argument
        ''' only affects the setter.
        ''' </summary>
        Public Property ManHours(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, FieldNames.ManHours, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName,
                          FieldNames.ManHours,
                          DbType.Decimal,
                          value, arithOperator, FieldNames.ManHours & " " & arithOperator & " " & Convert.ToString(value), "ManHours")
            End Set
        End Property

        ''' <summary>
        ''' Bins tipped is a whole count, so it uses Integer with DbType.Int32 rather than Decimal.
        ''' </summary>
        Public Sub SetBinsTipped(ByVal value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName,
                      FieldNames.BinsTipped,
                      DbType.Int32,
                      value, arithOperator, "[ Bins  Tipped]" & arithOperator & " " & description, "BinsTipped")
        End Sub

        ''' <summary>
        ''' The Integer getter falls back to 0, matching the Int32 type used by both setters.
        ''' </summary>
        Public Property BinsTipped(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.BinsTipped, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName,
                          FieldNames.BinsTipped,
                          DbType.Int32,
                          value, arithOperator, FieldNames.BinsTipped & " " & arithOperator & " " & Convert.ToString(value), "BinsTipped")
            End Set
        End Property

        ''' <summary>
        ''' Tipped weight uses Decimal, so fractional weights are kept exactly rather than as binary
        ''' floating point.
        ''' </summary>
        Public Sub SetTippedWeight(ByVal value As Decimal, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName,
                      FieldNames.TippedWeight,
                      DbType.Decimal,
                      value, arithOperator, "[ Tipped  Weight]" & arithOperator & " " & description, "TippedWeight")
        End Sub

        ''' <summary>
        ''' The getter and setter key on FieldNames.TippedWeight. Changing that constant moves both
        ''' the stored and the read-back entry together.
        ''' </summary>
        Public Property TippedWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, FieldNames.TippedWeight, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName,
                          FieldNames.TippedWeight,
                          DbType.Decimal,
                          value, arithOperator, FieldNames.TippedWeight & " " & arithOperator & " " & Convert.ToString(value), "TippedWeight")
            End Set
        End Property

        ''' <summary>
        ''' Units packed is an integer count stored as DbType.Int32 under the key "UnitsPacked".
        ''' </summary>
        Public Sub SetUnitsPacked(ByVal value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName,
                      FieldNames.UnitsPacked,
                      DbType.Int32,
                      value, arithOperator, "[ Units  Packed]" & arithOperator & " " & description, "UnitsPacked")
        End Sub

        ''' <summary>
        ''' With the default operator, UnitsPacked = 500 stores "[Units Packed] = 500" as its
        ''' description.
        ''' </summary>
        Public Property UnitsPacked(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.UnitsPacked, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName,
                          FieldNames.UnitsPacked,
                          DbType.Int32,
                          value, arithOperator, FieldNames.UnitsPacked & " " & arithOperator & " " & Convert.ToString(value), "UnitsPacked")
            End Set
        End Property

        ''' <summary>
        ''' Packed weight uses the same Decimal pattern as tipped weight.
        ''' </summary>
        Public Sub SetPackedWeight(ByVal value As Decimal, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName,
                      FieldNames.PackedWeight,
                      DbType.Decimal,
                      value, arithOperator, "[ Packed  Weight]" & arithOperator & " " & description, "PackedWeight")
        End Sub

        ''' <summary>
        ''' Reads back the packed weight condition, falling back to 0.
        ''' </summary>
        Public Property PackedWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, FieldNames.PackedWeight, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName,
                          FieldNames.PackedWeight,
                          DbType.Decimal,
                          value, arithOperator, FieldNames.PackedWeight & " " & arithOperator & " " & Convert.ToString(value), "PackedWeight")
            End Set
        End Property

        ''' <summary>
        ''' The parameter key "Packout%" keeps the percent sign from the column name. Other code
        ''' that looks up this parameter by key must use exactly this string.
        ''' </summary>
        Public Sub SetPackout(ByVal value As Decimal, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName,
                      FieldNames.Packout,
                      DbType.Decimal,
                      value, arithOperator, "[ Packout %]" & arithOperator & " " & description, "Packout%")
        End Sub

        ''' <summary>
        ''' Packout is a Decimal. The getter returns 0 both when no condition exists and when the
        ''' stored value is 0.
        ''' </summary>
        Public Property Packout(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, FieldNames.Packout, 0)
            End Get
            Set(ByVal value As Decimal)
                ' The description starts with the bracketed "[Packout %]" constant. For example,
                ' Packout(">") = 80 gives "[Packout %] > 80".
                SetFilter(ViewTableName,
                          FieldNames.Packout,
                          DbType.Decimal,
                          value, arithOperator, FieldNames.Packout & " " & arithOperator & " " & Convert.ToString(value), "Packout%")
            End Set
        End Property

        ''' <summary>
        ''' Cost per unit packed is Decimal. The per-hour cost and rate measures further down use
        ''' Double instead, so callers must pass the matching numeric type.
        ''' </summary>
        Public Sub SetCostPerUnitPacked(ByVal value As Decimal, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName,
                      FieldNames.CostPerUnitPacked,
                      DbType.Decimal,
                      value, arithOperator, "[ Cost  Per  Unit  Packed]" & arithOperator & " " & description, "CostPerUnitPacked")
        End Sub

        ''' <summary>
        ''' The getter falls back to 0 for this Decimal measure.
        ''' </summary>
        Public Property CostPerUnitPacked(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, FieldNames.CostPerUnitPacked, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName,
                          FieldNames.CostPerUnitPacked,
                          DbType.Decimal,
                          value, arithOperator, FieldNames.CostPerUnitPacked & " " & arithOperator & " " & Convert.ToString(value), "CostPerUnitPacked")
            End Set
        End Property

        ''' <summary>
        ''' Cost per kilogram packed, stored as DbType.Decimal under the key "CostPerKgPacked".
        ''' </summary>
        Public Sub SetCostPerKgPacked(ByVal value As Decimal, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName,
                      FieldNames.CostPerKgPacked,
                      DbType.Decimal,
                      value, arithOperator, "[ Cost  Per  Kg  Packed]" & arithOperator & " " & description, "CostPerKgPacked")
        End Sub

        ''' <summary>
        ''' The setter turns the Decimal value into text with Convert.ToString for the description
        ''' only. The stored value keeps its Decimal type.
        ''' </summary>
        Public Property CostPerKgPacked(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, FieldNames.CostPerKgPacked, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName,
                          FieldNames.CostPerKgPacked,
                          DbType.Decimal,
                          value, arithOperator, FieldNames.CostPerKgPacked & " " & arithOperator & " " & Convert.ToString(value), "CostPerKgPacked")
            End Set
        End Property

        ''' <summary>
        ''' From here on the rate measures use Double with DbType.Double. The value passed in keeps
        ''' binary floating point precision, unlike the Decimal measures above.
        ''' </summary>
        Public Sub SetCostPerHour(ByVal value As Double, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName,
                      FieldNames.CostPerHour,
                      DbType.Double,
                      value, arithOperator, "[ Cost  Per  Hour]" & arithOperator & " " & description, "CostPerHour")
        End Sub

        ''' <summary>
        ''' Returns the stored Double, or 0 when the inherited lookup falls back to its default.
        ''' </summary>
        Public Property CostPerHour(Optional ByVal arithOperator As String = "=") As Double
            Get
                Return GetFilterValue(Of Double)(ViewTableName, FieldNames.CostPerHour, 0)
            End Get
            Set(ByVal value As Double)
                ' Convert.ToString on a Double can produce a long or exponent form for some
                ' values, for example 1E-05. This only affects the description text.
                SetFilter(ViewTableName,
                          FieldNames.CostPerHour,
                          DbType.Double,
                          value, arithOperator, FieldNames.CostPerHour & " " & arithOperator & " " & Convert.ToString(value), "CostPerHour")
            End Set
        End Property

        ''' <summary>
        ''' Cost per man hour follows the Double pattern. Its key "CostPerManHour" must stay
        ''' distinct from "CostPerHour" so the two conditions do not overwrite each other.
        ''' </summary>
        Public Sub SetCostPerManHour(ByVal value As Double, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName,
                      FieldNames.CostPerManHour,
                      DbType.Double,
                      value, arithOperator, "[ Cost  Per  Man  Hour]" & arithOperator & " " & description, "CostPerManHour")
        End Sub

        ''' <summary>
        ''' Reads back the cost per man hour condition with a Double default of 0.
        ''' </summary>
        Public Property CostPerManHour(Optional ByVal arithOperator As String = "=") As Double
            Get
                Return GetFilterValue(Of Double)(ViewTableName, FieldNames.CostPerManHour, 0)
            End Get
            Set(ByVal value As Double)
                SetFilter(ViewTableName,
                          FieldNames.CostPerManHour,
                          DbType.Double,
                          value, arithOperator, FieldNames.CostPerManHour & " " & arithOperator & " " & Convert.ToString(value), "CostPerManHour")
            End Set
        End Property

        ''' <summary>
        ''' Tipped per hour is a Double rate stored under the key "TippedPerHour".
        ''' </summary>
        Public Sub SetTippedPerHour(ByVal value As Double, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName,
                      FieldNames.TippedPerHour,
                      DbType.Double,
                      value, arithOperator, "[ Tipped  Per  Hour]" & arithOperator & " " & description, "TippedPerHour")
        End Sub

        ''' <summary>
        ''' The getter ignores the operator argument. Reading TippedPerHour("&gt;") returns the same
        ''' value as TippedPerHour().
        ''' </summary>
        Public Property TippedPerHour(Optional ByVal arithOperator As String = "=") As Double
            Get
                Return GetFilterValue(Of Double)(ViewTableName, FieldNames.TippedPerHour, 0)
            End Get
            Set(ByVal value As Double)
                SetFilter(ViewTableName,
                          FieldNames.TippedPerHour,
                          DbType.Double,
                          value, arithOperator, FieldNames.TippedPerHour & " " & arithOperator & " " & Convert.ToString(value), "TippedPerHour")
            End Set
        End Property

        ''' <summary>
        ''' Tipped per man hour, stored with DbType.Double and described with the spaced label
        ''' followed by the caller's text.
        ''' </summary>
        Public Sub SetTippedPerManHour(ByVal value As Double, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName,
                      FieldNames.TippedPerManHour,
                      DbType.Double,
                      value, arithOperator, "[ Tipped  Per  Man  Hour]" & arithOperator & " " & description, "TippedPerManHour")
        End Sub

        ''' <summary>
        ''' Returns 0 when nothing is stored, which is also a legitimate rate value.
        ''' </summary>
        Public Property TippedPerManHour(Optional ByVal arithOperator As String = "=") As Double
            Get
                Return GetFilterValue(Of Double)(ViewTableName, FieldNames.TippedPerManHour, 0)
            End Get
            Set(ByVal value As Double)
                SetFilter(ViewTableName,
                          FieldNames.TippedPerManHour,
                          DbType.Double,
                          value, arithOperator, FieldNames.TippedPerManHour & " " & arithOperator & " " & Convert.ToString(value), "TippedPerManHour")
            End Set
        End Property

        ''' <summary>
        ''' Packed per hour, following the same Double pattern as the tipped rates.
        ''' </summary>
        Public Sub SetPackedPerHour(ByVal value As Double, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName,
                      FieldNames.PackedPerHour,
                      DbType.Double,
                      value, arithOperator, "[ Packed  Per  Hour]" & arithOperator & " " & description, "PackedPerHour")
        End Sub

        ''' <summary>
        ''' Reads back the packed per hour condition, falling back to 0.
        ''' </summary>
        Public Property PackedPerHour(Optional ByVal arithOperator As String = "=") As Double
            Get
                Return GetFilterValue(Of Double)(ViewTableName, FieldNames.PackedPerHour, 0)
            End Get
            Set(ByVal value As Double)
                SetFilter(ViewTableName,
                          FieldNames.PackedPerHour,
                          DbType.Double,
                          value, arithOperator, FieldNames.PackedPerHour & " " & arithOperator & " " & Convert.ToString(value), "PackedPerHour")
            End Set
        End Property

        ''' <summary>
        ''' Packed per man hour, the last measure in this set. It is stored as DbType.Double under
        ''' the key "PackedPerManHour".
        ''' </summary>
        Public Sub SetPackedPerManHour(ByVal value As Double, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName,
                      FieldNames.PackedPerManHour,
                      DbType.Double,
                      value, arithOperator, "[ Packed  Per  Man  Hour]" & arithOperator & " " & description, "PackedPerManHour")
        End Sub

        ''' <summary>
        ''' With the default "=" operator, PackedPerManHour = 12.5 gives the description "[Packed
        ''' Per Man Hour] = 12.5" under an invariant-style culture.
        ''' </summary>
        Public Property PackedPerManHour(Optional ByVal arithOperator As String = "=") As Double
            Get
                Return GetFilterValue(Of Double)(ViewTableName, FieldNames.PackedPerManHour, 0)
            End Get
            Set(ByVal value As Double)
                SetFilter(ViewTableName,
                          FieldNames.PackedPerManHour,
                          DbType.Double,
                          value, arithOperator, FieldNames.PackedPerManHour & " " & arithOperator & " " & Convert.ToString(value), "PackedPerManHour")
            End Set
        End Property

    End Class

    <System.Reflection.DefaultMember("CreditNoteId")>
    Partial Public Class CreditNoteReportCriteriaArguments
        Inherits Torvovia.Core.FilterArguments

        ''' <summary>
        ''' Creates an empty set of credit note criteria through the base constructor.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passes an existing FilterArguments to the inherited LoadFromBaseArgs after base
        ''' construction. This lets the criteria held by args be read and changed through the typed
        ''' credit note members below.
        ''' </summary>
        Public Sub New(args As Torvovia.Core.FilterArguments)
            MyBase.New()
            LoadFromBaseArgs(args)
        End Sub

        ''' <summary>
        ''' Filters on the view column "CreditNoteID". The label "Credit Note" is followed directly
        ''' by the operator and then the caller's description.
        ''' </summary>
        Public Sub SetCreditNoteId(ByVal value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "CreditNoteID", DbType.Int32, value, arithOperator, "Credit Note" & arithOperator & " " & description, "CreditNoteID")
        End Sub

        ''' <summary>
        ''' The attributes give a display name of "Credit Note" and record the view
        ''' "vw_CreditNoteReport" and the column "CreditNoteID". The class-level DefaultMember
        ''' attribute names this property.
        ''' </summary>
        <System.ComponentModel.DisplayName("Credit Note"), Torvovia.Interfaces.RadPropertyKey("vw_CreditNoteReport", "CreditNoteID")>
        Public Property CreditNoteId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns the single stored ID, or 0 as the fallback.
                Return GetFilterValue(Of Integer)(ViewTableName, "CreditNoteID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "CreditNoteID", DbType.Int32, value, arithOperator, "Credit Note" & " " & arithOperator & " " & Convert.ToString(value), "CreditNoteID")
            End Set
        End Property

        ''' <summary>
        ''' Reads the raw filter parameter for "CreditNoteID" and always returns a new list. If
        ''' nothing is stored, the list is empty. If the stored value is an IList, each element is
        ''' copied in. If a single value is stored, it comes back as a one-element list. For
        ''' example, after CreditNoteId = 42 this returns {42}.
        ''' </summary>
        Public Property CreditNoteIds As List(Of Object)
            Get
                Dim criteria = GetFilterParameter(ViewTableName, "CreditNoteID")
                If criteria Is Nothing Then
                    Return New List(Of Object)
                End If

                Dim list As New List(Of Object)()

                ' The list is built here, so adding to or removing from the returned list does not
                ' change the IList held in the filter parameter.
                If TypeOf criteria.FieldValue Is IList Then
                    For Each v In CType(criteria.FieldValue, IList)
                        list.Add(v)
                    Next
                Else
                    list.Add(criteria.FieldValue)
                End If

                Return list
            End Get
            Set(value As List(Of Object))
                ' Stores the whole list as the value with "=". It uses the SetFilter overload
                ' without description or key arguments, unlike SetCreditNoteIds, which supplies
                ' both.
                SetFilter(ViewTableName, "CreditNoteID", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Stores the ID list together with a readable description built from the matching codes.
        ''' The values and codes lists are not compared, so their counts or order can differ.
        ''' </summary>
        Public Sub SetCreditNoteIds(values As List(Of Object), codes As List(Of Object))
            Dim authoriserTypes As String

            If codes IsNot Nothing Then
                ' String.Join calls ToString on each code. For example, the codes {"CN1", "CN2"}
                ' give "CN1, CN2", which becomes "Credit Note = (CN1, CN2)".
                authoriserTypes = String.Join(", ", codes)

                ' An empty codes list joins to an empty string, and the description stays empty
                ' rather than becoming "Credit Note = ()".
                If Len(authoriserTypes) > 0 Then
                    authoriserTypes = "Credit Note = (" & authoriserTypes & ")"
                End If
            Else
                authoriserTypes = String.Empty
            End If
            SetFilter(ViewTableName, "CreditNoteID", DbType.Int32, values, "=", authoriserTypes, "CreditNoteID")
        End Sub

        ''' <summary>
        ''' Credit references are stored as DbType.AnsiString, which is the non-Unicode string type,
        ''' unlike the DbType.String used for running time.
        ''' </summary>
        Public Sub SetCreditRef(ByVal value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "CreditRef", DbType.AnsiString, value, arithOperator, "Credit Ref" & arithOperator & " " & description, "CreditRef")
        End Sub

        Public Property CreditRef(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns the stored reference, or String.Empty as the fallback.
                Return GetFilterValue(Of String)(ViewTableName, "CreditRef", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "CreditRef", DbType.AnsiString, value, arithOperator, "Credit Ref" & " " & arithOperator & " " & Convert.ToString(value), "CreditRef")
            End Set
        End Property

        ''' <summary>
        ''' Stores a single credit date comparison with DbType.DateTime under the key "CreditDate".
        ''' </summary>
        Public Sub SetCreditDate(ByVal value As Date, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "CreditDate", DbType.DateTime, value, arithOperator, "Credit Date" & arithOperator & " " & description, "CreditDate")
        End Sub

        Public Property CreditDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Falls back to DateTime.MinValue. FromCreditDate and ToCreditDate fall back to
                ' Constants.EmptyDateValue instead, so callers must check against the right
                ' sentinel.
                Return GetFilterValue(Of DateTime)(ViewTableName, "CreditDate", DateTime.MinValue)
            End Get
            Set(ByVal value As Date)
                ' Convert.ToString on a Date includes the time part in the current culture's
                ' format. This differs from the ToShortDateString text used by the range members.
                SetFilter(ViewTableName, "CreditDate", DbType.DateTime, value, arithOperator, "Credit Date" & " " & arithOperator & " " & Convert.ToString(value), "CreditDate")
            End Set
        End Property

        ''' <summary>
        ''' Delegates to the inherited check for a dynamic parameter on "CreditDate". Dynamic
        ''' parameters are stored through SetDynamicFilter rather than SetFilter.
        ''' </summary>
        Public Function HasDynamicCreditDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "CreditDate")
        End Function

        ''' <summary>
        ''' The getter returns the DynamicParameterTypeID of the dynamic credit date parameter, or
        ''' String.Empty when there is none. The setter passes the type ID string as the value to
        ''' SetDynamicFilter, using DbType.DateTime and the key "CreditDate".
        ''' </summary>
        Public Property CreditDateDynamicParameterTypeID As String
            Get
                Dim criteria = GetDynamicFilterParameter(ViewTableName, "CreditDate")
                If criteria Is Nothing Then
                    Return String.Empty
                End If

                Return criteria.DynamicParameterTypeID
            End Get
            Set(value As String)
                SetDynamicFilter(ViewTableName, "CreditDate", DbType.DateTime, value, "CreditDate")
            End Set
        End Property

        ''' <summary>
        ''' Sets both bounds at once through the inherited SetDateRange. Each bound gets its own
        ''' description formatted with ToShortDateString in the current culture.
        ''' </summary>
        Public Sub SetCreditDateDateRange(fromDate As DateTime, toDate As DateTime)
            Me.SetDateRange(ViewTableName, "CreditDate", fromDate, toDate, "Credit Date >= " & fromDate.ToShortDateString, "Credit Date <= " & toDate.ToShortDateString)
        End Sub

        ''' <summary>
        ''' Uses the GetFilterValue overload that takes a parameter name from
        ''' GetFromParameterName("CreditDate"). This lets the lower bound sit apart from the upper
        ''' bound and the plain CreditDate key on the same column.
        ''' </summary>
        Public Property FromCreditDate As Date
            Get
                Return GetFilterValue(Of DateTime)(ViewTableName, "CreditDate", GetFromParameterName("CreditDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                ' The lower bound is always ">=", and its description shows only the short date,
                ' so a time part in value is not shown.
                SetFilter(ViewTableName, "CreditDate", DbType.DateTime, value, ">=", "Credit Date >= " & value.ToShortDateString, GetFromParameterName("CreditDate"))
            End Set
        End Property

        ''' <summary>
        ''' Upper bound counterpart of FromCreditDate. It is keyed by
        ''' GetToParameterName("CreditDate") and falls back to Constants.EmptyDateValue.
        ''' </summary>
        Public Property ToCreditDate As Date
            Get
                Return GetFilterValue(Of DateTime)(ViewTableName, "CreditDate", GetToParameterName("CreditDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                ' The upper bound is always "<=". Because it compares against the full DateTime, a
                ' midnight value excludes later times on that day.
                SetFilter(ViewTableName, "CreditDate", DbType.DateTime, value, "<=", "Credit Date <= " & value.ToShortDateString, GetToParameterName("CreditDate"))
            End Set
        End Property

        ''' <summary>
        ''' Integer filter on the "PalletSpaces" column, stored as DbType.Int32.
        ''' </summary>
        Public Sub SetPalletSpaces(ByVal value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PalletSpaces", DbType.Int32, value, arithOperator, "Pallet Spaces" & arithOperator & " " & description, "PalletSpaces")
        End Sub

        Public Property PalletSpaces(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns the stored pallet space count, or 0 as the fallback.
                Return GetFilterValue(Of Integer)(ViewTableName, "PalletSpaces", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "PalletSpaces", DbType.Int32, value, arithOperator, "Pallet Spaces" & " " & arithOperator & " " & Convert.ToString(value), "PalletSpaces")
            End Set
        End Property

        ''' <summary>
        ''' Transport cost uses Decimal with DbType.Decimal under the key "TransportCost".
        ''' </summary>
        Public Sub SetTransportCost(ByVal value As Decimal, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "TransportCost", DbType.Decimal, value, arithOperator, "Transport Cost" & arithOperator & " " & description, "TransportCost")
        End Sub

        Public Property TransportCost(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' Returns the stored transport cost, or 0 as the fallback.
                Return GetFilterValue(Of Decimal)(ViewTableName, "TransportCost", 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, "TransportCost", DbType.Decimal, value, arithOperator, "Transport Cost" & " " & arithOperator & " " & Convert.ToString(value), "TransportCost")
            End Set
        End Property

        ''' <summary>
        ''' Single order filter on the column "OrderID", labelled "Order" in the description.
        ''' </summary>
        Public Sub SetOrderId(ByVal value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "OrderID", DbType.Int32, value, arithOperator, "Order" & arithOperator & " " & description, "OrderID")
        End Sub

        Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reads the single order ID, falling back to 0. A list stored by OrderIds is read
                ' through OrderIds instead.
                Return GetFilterValue(Of Integer)(ViewTableName, "OrderID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "OrderID", DbType.Int32, value, arithOperator, "Order" & " " & arithOperator & " " & Convert.ToString(value), "OrderID")
            End Set
        End Property

        ''' <summary>
        ''' Mirrors CreditNoteIds for "OrderID". It returns an empty list when no parameter is
        ''' stored, copies the elements when an IList is stored, and otherwise wraps the single
        ''' value in a one-element list.
        ''' </summary>
        Public Property OrderIds As List(Of Object)
            Get
                Dim criteria = GetFilterParameter(ViewTableName, "OrderID")
                If criteria Is Nothing Then
                    Return New List(Of Object)
                End If

                Dim list As New List(Of Object)()

                If TypeOf criteria.FieldValue Is IList Then
                    For Each v In CType(criteria.FieldValue, IList)
                        list.Add(v)
                    Next
                Else
                    list.Add(criteria.FieldValue)
                End If

                Return list
            End Get
            Set(value As List(Of Object))
                ' Stores the list with "=" through the short SetFilter overload, with no
                ' description or key arguments.
                SetFilter(ViewTableName, "OrderID", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Same as SetCreditNoteIds with the label "Order". For example, codes {"A", "B"} give
        ''' "Order = (A, B)", while Nothing or an empty list leaves the description empty.
        ''' </summary>
        Public Sub SetOrderIds(values As List(Of Object), codes As List(Of Object))
            Dim authoriserTypes As String

            If codes IsNot Nothing Then
                authoriserTypes = String.Join(", ", codes)

                If Len(authoriserTypes) > 0 Then
                    authoriserTypes = "Order = (" & authoriserTypes & ")"
                End If
            Else
                authoriserTypes = String.Empty
            End If
            SetFilter(ViewTableName, "OrderID", DbType.Int32, values, "=", authoriserTypes, "OrderID")
        End Sub

        ''' <summary>
        ''' Order numbers are stored as DbType.AnsiString under the key "OrderNumber".
        ''' </summary>
        Public Sub SetOrderNumber(ByVal value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "OrderNumber", DbType.AnsiString, value, arithOperator, "Order Number" & arithOperator & " " & description, "OrderNumber")
        End Sub

        Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns the stored order number, or String.Empty as the fallback.
                Return GetFilterValue(Of String)(ViewTableName, "OrderNumber", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "OrderNumber", DbType.AnsiString, value, arithOperator, "Order Number" & " " & arithOperator & " " & Convert.ToString(value), "OrderNumber")
            End Set
        End Property

        ''' <summary>
        ''' The description label is "PONumber", written the same as the column and key.
        ''' </summary>
        Public Sub SetPoNumber(ByVal value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PONumber", DbType.AnsiString, value, arithOperator, "PONumber" & arithOperator & " " & description, "PONumber")
        End Sub

        Public Property PoNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns the stored PO number, or String.Empty as the fallback.
                Return GetFilterValue(Of String)(ViewTableName, "PONumber", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "PONumber", DbType.AnsiString, value, arithOperator, "PONumber" & " " & arithOperator & " " & Convert.ToString(value), "PONumber")
            End Set
        End Property

        ''' <summary>
        ''' Integer filter on "OrderTypeID", labelled "Order Type" and described with the caller's
        ''' text.
        ''' </summary>
        Public Sub SetOrderTypeId(ByVal value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "OrderTypeID", DbType.Int32, value, arithOperator, "Order Type" & arithOperator & " " & description, "OrderTypeID")
        End Sub

        ''' <summary>
        ''' SetOrderTypeId also sets an order type filter, and takes the description text.
        ''' </summary>
        Public Property OrderTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns the stored order type ID, or 0 as the fallback.
                Return GetFilterValue(Of Integer)(ViewTableName, "OrderTypeID", 0)
            End Get
            Set(value As Integer)
                ' The label already ends with a space before another " " is added. For example,
                ' the value 3 gives "Order Type  = 3", with two spaces before the operator.
                SetFilter(ViewTableName, "OrderTypeID", DbType.Int32, value, arithOperator, "Order Type " & arithOperator & " " & Convert.ToString(value), "OrderTypeID")
            End Set
        End Property

    End Class

End Class
