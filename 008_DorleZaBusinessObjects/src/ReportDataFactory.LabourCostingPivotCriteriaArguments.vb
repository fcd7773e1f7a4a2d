' Stores report filters for the vw_LabourCostingPivot view. Each column gets a parameterised
' property and a Set method that write through the base SetFilter, keyed by ViewTableName and a
' field name. The id columns also have list forms: their getters copy the stored value into a
' fresh list, and their Set…Ids methods build "X = (a, b)" text from codes. The two date columns
' add dynamic-parameter and from/to range members. These share the column's field key but pass
' their own parameter names from GetFromParameterName and GetToParameterName. Several members are
' Shadows, hiding base FilterArguments members of the same name.
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class ReportDataFactory

    Partial Public Class LabourCostingPivotCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' First key of every filter written in this class and of each RadPropertyKey attribute.
        ''' Changing it points all of them at another view.
        ''' </summary>
        Public Const ViewTableName As String = "vw_LabourCostingPivot"

        ''' <summary>
        ''' Starts with no filters set.
        ''' </summary>
        Public Sub New()
        End Sub
        ''' <summary>
        ''' Builds a typed instance from a plain FilterArguments; the only step is passing it to
        ''' LoadFromBaseArgs.
        ''' </summary>
        Public Sub New(ByVal args As FilterArguments)
            Call LoadFromBaseArgs(args)
        End Sub

        ''' <summary>
        ''' Writes the same "PackrunId" entry as the PackrunId property and the list members below.
        ''' The single-value and list forms therefore read and write one filter key.
        ''' </summary>
        Public Sub SetPackrunId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Call SetFilter(ViewTableName, "PackrunId", DbType.Int32, value, arithOperator, "Packrun" + arithOperator + " " + description, "PackrunId")
        End Sub

        ''' <summary>
        ''' A standard criteria property with relational operator and support for parameters to be passed as an argument to define relational operator
        ''' </summary>
        ''' <value>An elementary data type supporting relational comparison</value>
        ''' <returns>A parameter to SQL select statement to be executed</returns>
        ''' <remarks>For use in SQL select WHERE criteria statement</remarks>
        <System.ComponentModel.DisplayName("Packrun")> <RadPropertyKey(ViewTableName, "PackrunId")> Public Shadows Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' An unset filter reads as 0, because Nothing for Integer is 0, and the operator
                ' argument is ignored here. Shadows hides any base member named PackrunId, so a
                ' caller holding a FilterArguments reference does not reach this code.
                Return GetFilterValue(Of Integer)(ViewTableName, "PackrunId", Nothing)
            End Get
            Set(ByVal value As Integer)
                ' Value 42 with "=" gives the display text "Packrun = 42".
                Call SetFilter(ViewTableName, "PackrunId", DbType.Int32, value, arithOperator, "Packrun " + arithOperator + " " + Convert.ToString(value), "PackrunId")
            End Set
        End Property

        Public Property PackrunIds As List(Of Object)
            Get
                ' Reads the raw stored parameter rather than GetFilterValue so that a list value
                ' can be returned whole. With no filter the result is an empty list, never
                ' Nothing.
                Dim args = GetFilterParameter(ViewTableName, "PackrunId")
                If args Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim idList As New List(Of Object)
                    ' The stored value may be a list or a single value, and both shapes come back
                    ' as a list. After PackrunId = 42 this returns a one-item list holding 42.
                    If TypeOf args.FieldValue Is IList Then
                        For Each code In CType(args.FieldValue, IList)
                            idList.Add(code)
                        Next
                    Else
                        idList.Add(args.FieldValue)
                    End If
                    ' The list is a fresh copy, so adding to or removing from it leaves the stored
                    ' filter unchanged; assign PackrunIds to change it.
                    Return idList
                End If
            End Get
            Set(values As List(Of Object))
                ' Stores the whole list with "=" through the shorter SetFilter overload, which is
                ' given no display text or parameter name. SetPackrunIds supplies both.
                SetFilter(ViewTableName, "PackrunId", DbType.Int32, values, "=")
            End Set
        End Property
        ''' <summary>
        ''' The ids to filter on are in values; codes only feed the display text. The two lists need
        ''' not match in length, and codes may be Nothing.
        ''' </summary>
        Public Sub SetPackrunIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                ' Codes "PR1" and "PR2" give "Packrun = (PR1, PR2)". An empty codes list joins to
                ' an empty string, so the text stays empty rather than becoming "Packrun = ()".
                If Len(description) > 0 Then
                    description = "Packrun = (" + description + ")"
                End If
            Else
                description = String.Empty
            End If
            ' Same key and parameter name as the single-value PackrunId members, with "=" fixed
            ' for the list.
            SetFilter(ViewTableName, "PackrunId", DbType.Int32, values, "=", description, "PackrunId")
        End Sub

        Public Sub SetPackrunCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Call SetFilter(ViewTableName, "PackrunCode", DbType.String, value, arithOperator, "Packrun Code" + arithOperator + " " + description, "PackrunCode")
        End Sub
        <RadPropertyKey(ViewTableName, "PackrunCode")> Public Property PackrunCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackrunCode", String.Empty)
            End Get
            Set(ByVal value As String)
                Call SetFilter(ViewTableName, "PackrunCode", DbType.String, value, arithOperator, "Packrun Code " + arithOperator + " " + Convert.ToString(value), "PackrunCode")
            End Set
        End Property

        Public Sub SetStartDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' DbType.DateTime value with caller text and any operator. FromStartDate and
            ' ToStartDate instead fix the operator and use their own parameter names.
            Call SetFilter(ViewTableName, "StartDate", DbType.DateTime, value, arithOperator, "[ Start  Date]" + arithOperator + " " + description, "StartDate")
        End Sub
        <RadPropertyKey(ViewTableName, "StartDate")> Public Shadows Property StartDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Nothing for Date is Date.MinValue, and that is what an unset filter returns
                ' here. The From and To getters fall back to Constants.EmptyDateValue instead.
                Return GetFilterValue(Of Date)(ViewTableName, "StartDate", Nothing)
            End Get
            Set(ByVal value As Date)
                Call SetFilter(ViewTableName, "StartDate", DbType.DateTime, value, arithOperator, "[ Start  Date] " + arithOperator + " " + Convert.ToString(value), "StartDate")
            End Set
        End Property
        ''' <summary>
        ''' Asks the base class whether a dynamic parameter exists under the "StartDate" key; the
        ''' end-date check uses the bracketed "[End Date]" key.
        ''' </summary>
        Public Shadows Function HasDynamicStartDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "StartDate")
        End Function
        Public Shadows Property StartDateDynamicParameterTypeID() As String
            Get
                Dim dynamicParameter = GetDynamicFilterParameter(ViewTableName, "StartDate")
                ' With no dynamic parameter this gives String.Empty rather than Nothing, so
                ' callers can compare against an empty string without a null check.
                If dynamicParameter Is Nothing Then Return String.Empty
                Return dynamicParameter.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                ' The assigned value is the dynamic parameter type id. It goes to SetDynamicFilter
                ' with the same view and field as the fixed StartDate filter, typed
                ' DbType.DateTime.
                SetDynamicFilter(ViewTableName, "StartDate", DbType.DateTime, value, "StartDate")
            End Set
        End Property
        Public Sub SetStartDateDateRange(fromDate As Date, toDate As Date)
            ' Sets both bounds in one call through SetDateRange. The two texts use
            ' ToShortDateString, so their format follows the current culture's short date pattern.
            SetDateRange(ViewTableName, "StartDate", fromDate, toDate, "[ Start  Date] >= " + fromDate.ToShortDateString(), "[ Start  Date] <= " + toDate.ToShortDateString())
        End Sub
        Public Shadows Property FromStartDate As Date
            Get
                ' Passes the from-parameter name so the lookup is narrowed to the lower bound;
                ' when nothing is found it returns Constants.EmptyDateValue.
                Return GetFilterValue(Of Date)(ViewTableName, "StartDate", GetFromParameterName("StartDate"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' The operator is fixed to ">=" and the parameter name comes from
                ' GetFromParameterName. The lower bound thus carries its own parameter name, apart
                ' from the upper bound set by ToStartDate.
                Call SetFilter(ViewTableName, "StartDate", DbType.DateTime, value, ">=", "[ Start  Date] >= " + value.ToShortDateString(), GetFromParameterName("StartDate"))
            End Set
        End Property
        Public Shadows Property ToStartDate As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "StartDate", GetToParameterName("StartDate"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' Mirror of FromStartDate, with "<=" and GetToParameterName, so From d1 plus To d2
                ' give an inclusive range. Date values carry a time, so a bound at midnight leaves
                ' out later times on d2.
                Call SetFilter(ViewTableName, "StartDate", DbType.DateTime, value, "<=", "[ Start  Date] <= " + value.ToShortDateString(), GetToParameterName("StartDate"))
            End Set
        End Property

        Public Sub SetEndDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The field key is the bracketed "[End Date]" while the parameter name is the plain
            ' "EndDate". The getters, dynamic members and range members below all look up by the
            ' bracketed key, so it must stay identical in each.
            Call SetFilter(ViewTableName, "[End Date]", DbType.DateTime, value, arithOperator, "[ End  Date]" + arithOperator + " " + description, "EndDate")
        End Sub
        <RadPropertyKey(ViewTableName, "[End Date]")> Public Shadows Property EndDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Like StartDate, an unset filter reads as Date.MinValue.
                Return GetFilterValue(Of Date)(ViewTableName, "[End Date]", Nothing)
            End Get
            Set(ByVal value As Date)
                Call SetFilter(ViewTableName, "[End Date]", DbType.DateTime, value, arithOperator, "[ End  Date] " + arithOperator + " " + Convert.ToString(value), "EndDate")
            End Set
        End Property
        Public Shadows Function HasDynamicEndDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "[End Date]")
        End Function
        Public Shadows Property EndDateDynamicParameterTypeID() As String
            Get
                ' Same empty-string fallback as StartDateDynamicParameterTypeID, on the "[End
                ' Date]" key.
                Dim dynamicParameter = GetDynamicFilterParameter(ViewTableName, "[End Date]")
                If dynamicParameter Is Nothing Then Return String.Empty
                Return dynamicParameter.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                SetDynamicFilter(ViewTableName, "[End Date]", DbType.DateTime, value, "EndDate")
            End Set
        End Property
        Public Sub SetEndDateDateRange(fromDate As Date, toDate As Date)
            ' Same as SetStartDateDateRange, but on the "[End Date]" key.
            SetDateRange(ViewTableName, "[End Date]", fromDate, toDate, "[ End  Date] >= " + fromDate.ToShortDateString(), "[ End  Date] <= " + toDate.ToShortDateString())
        End Sub
        Public Shadows Property FromEndDate As Date
            Get
                ' The from-parameter name is built from the bracketed key "[End Date]", not from
                ' "EndDate". The FromEndDate setter uses the same call, so getter and setter
                ' agree.
                Return GetFilterValue(Of Date)(ViewTableName, "[End Date]", GetFromParameterName("[End Date]"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                Call SetFilter(ViewTableName, "[End Date]", DbType.DateTime, value, ">=", "[ End  Date] >= " + value.ToShortDateString(), GetFromParameterName("[End Date]"))
            End Set
        End Property
        Public Shadows Property ToEndDate As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "[End Date]", GetToParameterName("[End Date]"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' Upper bound, "<=", under the to-parameter name derived from "[End Date]".
                Call SetFilter(ViewTableName, "[End Date]", DbType.DateTime, value, "<=", "[ End  Date] <= " + value.ToShortDateString(), GetToParameterName("[End Date]"))
            End Set
        End Property

        Public Sub SetStartTime(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Filtered as DbType.String, not as a time type, so comparisons such as ">=" are
            ' textual. Under that ordering "9:00" sorts after "10:00".
            Call SetFilter(ViewTableName, "[Start Time]", DbType.String, value, arithOperator, "[ Start  Time]" + arithOperator + " " + description, "StartTime")
        End Sub
        <RadPropertyKey(ViewTableName, "[Start Time]")> Public Shadows Property StartTime(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Unset reads as String.Empty.
                Return GetFilterValue(Of String)(ViewTableName, "[Start Time]", String.Empty)
            End Get
            Set(ByVal value As String)
                Call SetFilter(ViewTableName, "[Start Time]", DbType.String, value, arithOperator, "[ Start  Time] " + arithOperator + " " + Convert.ToString(value), "StartTime")
            End Set
        End Property

        Public Sub SetEndTime(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Same string-typed comparison as SetStartTime, on the "[End Time]" key.
            Call SetFilter(ViewTableName, "[End Time]", DbType.String, value, arithOperator, "[ End  Time]" + arithOperator + " " + description, "EndTime")
        End Sub
        <RadPropertyKey(ViewTableName, "[End Time]")> Public Shadows Property EndTime(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "[End Time]", String.Empty)
            End Get
            Set(ByVal value As String)
                Call SetFilter(ViewTableName, "[End Time]", DbType.String, value, arithOperator, "[ End  Time] " + arithOperator + " " + Convert.ToString(value), "EndTime")
            End Set
        End Property

        ''' <summary>
        ''' Writes the "FacilityId" entry that FacilityId, FacilityIds and SetFacilityIds also use.
        ''' </summary>
        Public Sub SetFacilityId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Call SetFilter(ViewTableName, "FacilityId", DbType.Int32, value, arithOperator, "Facility" + arithOperator + " " + description, "FacilityId")
        End Sub
        <RadPropertyKey(ViewTableName, "FacilityId")> Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Unset reads as 0, the same as a filter on facility 0.
                Return GetFilterValue(Of Integer)(ViewTableName, "FacilityId", Nothing)
            End Get
            Set(ByVal value As Integer)
                Call SetFilter(ViewTableName, "FacilityId", DbType.Int32, value, arithOperator, "Facility " + arithOperator + " " + Convert.ToString(value), "FacilityId")
            End Set
        End Property
        ''' <summary>
        ''' Not a filter. It returns Nothing while mSysArgs is Nothing. Otherwise it passes
        ''' mSysArgs, the view name and the field names "FacilityId" and "Facility" to
        ''' Data.GetDataTableGroupedByFieldName and returns that table.
        ''' </summary>
        Public ReadOnly Property Facility_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return Data.GetDataTableGroupedByFieldName(mSysArgs,
                                                           ViewTableName,
                                                           "FacilityId", "Facility")
            End Get
        End Property
        Public Property FacilityIds As List(Of Object)
            Get
                Dim args = GetFilterParameter(ViewTableName, "FacilityId")
                If args Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim idList As New List(Of Object)
                    ' Same copy logic as PackrunIds: a list value is copied item by item, and a
                    ' single value becomes a one-item list.
                    If TypeOf args.FieldValue Is IList Then
                        For Each Id In CType(args.FieldValue, IList)
                            idList.Add(Id)
                        Next
                    Else
                        idList.Add(args.FieldValue)
                    End If
                    Return idList
                End If
            End Get
            Set(values As List(Of Object))
                ' List form of the FacilityId filter, stored with "=" and no display text.
                SetFilter(ViewTableName, "FacilityId", DbType.Int32, values, "=")
            End Set
        End Property
        ''' <summary>
        ''' Facility codes only shape the text, so a codes list holding "F1" gives "Facility =
        ''' (F1)". The ids in values are what is filtered.
        ''' </summary>
        Public Sub SetFacilityIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                If Len(description) > 0 Then
                    description = "Facility = (" + description + ")"
                End If
            Else
                description = String.Empty
            End If
            SetFilter(ViewTableName, "FacilityId", DbType.Int32, values, "=", description, "FacilityId")
        End Sub

        Public Sub SetFacilityCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The field key is bracketed because the column name "[Facility Code]" contains a
            ' space; the parameter name "FacilityCode" has none.
            Call SetFilter(ViewTableName, "[Facility Code]", DbType.String, value, arithOperator, "[ Facility  Code]" + arithOperator + " " + description, "FacilityCode")
        End Sub
        <RadPropertyKey(ViewTableName, "[Facility Code]")> Public Property FacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "[Facility Code]", String.Empty)
            End Get
            Set(ByVal value As String)
                Call SetFilter(ViewTableName, "[Facility Code]", DbType.String, value, arithOperator, "[ Facility  Code] " + arithOperator + " " + Convert.ToString(value), "FacilityCode")
            End Set
        End Property

        Public Sub SetFacilityDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Call SetFilter(ViewTableName, "[Facility Description]", DbType.String, value, arithOperator, "[ Facility  Description]" + arithOperator + " " + description, "FacilityDescription")
        End Sub
        <RadPropertyKey(ViewTableName, "[Facility Description]")> Public Property FacilityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "[Facility Description]", String.Empty)
            End Get
            Set(ByVal value As String)
                Call SetFilter(ViewTableName, "[Facility Description]", DbType.String, value, arithOperator, "[ Facility  Description] " + arithOperator + " " + Convert.ToString(value), "FacilityDescription")
            End Set
        End Property

        ''' <summary>
        ''' Writes the "GraderId" entry shared with GraderId, GraderIds and SetGraderIds.
        ''' </summary>
        Public Sub SetGraderId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Call SetFilter(ViewTableName, "GraderId", DbType.Int32, value, arithOperator, "Grader" + arithOperator + " " + description, "GraderId")
        End Sub
        <RadPropertyKey(ViewTableName, "GraderId")> Public Property GraderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Unset reads as 0.
                Return GetFilterValue(Of Integer)(ViewTableName, "GraderId", Nothing)
            End Get
            Set(ByVal value As Integer)
                Call SetFilter(ViewTableName, "GraderId", DbType.Int32, value, arithOperator, "Grader " + arithOperator + " " + Convert.ToString(value), "GraderId")
            End Set
        End Property
        Public Property GraderIds As List(Of Object)
            Get
                Dim args = GetFilterParameter(ViewTableName, "GraderId")
                If args Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim idList As New List(Of Object)
                    If TypeOf args.FieldValue Is IList Then
                        ' A list value is copied item by item; a single GraderId value comes back
                        ' as a one-item list.
                        For Each Id In CType(args.FieldValue, IList)
                            idList.Add(Id)
                        Next
                    Else
                        idList.Add(args.FieldValue)
                    End If
                    Return idList
                End If
            End Get
            Set(values As List(Of Object))
                SetFilter(ViewTableName, "GraderId", DbType.Int32, values, "=")
            End Set
        End Property
        ''' <summary>
        ''' Same description rules as SetPackrunIds: codes Nothing or empty leave the text empty,
        ''' and otherwise it reads "Grader = (…)".
        ''' </summary>
        Public Sub SetGraderIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                If Len(description) > 0 Then
                    description = "Grader = (" + description + ")"
                End If
            Else
                description = String.Empty
            End If
            SetFilter(ViewTableName, "GraderId", DbType.Int32, values, "=", description, "GraderId")
        End Sub

        ''' <summary>
        ''' String-typed grader code with caller text; the key is the plain "GraderCode".
        ''' </summary>
        Public Sub SetGraderCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Call SetFilter(ViewTableName, "GraderCode", DbType.String, value, arithOperator, "Grader Code" + arithOperator + " " + description, "GraderCode")
        End Sub
        <RadPropertyKey(ViewTableName, "GraderCode")> Public Property GraderCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "GraderCode", String.Empty)
            End Get
            Set(ByVal value As String)
                Call SetFilter(ViewTableName, "GraderCode", DbType.String, value, arithOperator, "Grader Code " + arithOperator + " " + Convert.ToString(value), "GraderCode")
            End Set
        End Property

        ''' <summary>
        ''' String-typed grader description with caller text and the plain "GraderDescription" key.
        ''' </summary>
        Public Sub SetGraderDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Call SetFilter(ViewTableName, "GraderDescription", DbType.String, value, arithOperator, "Grader Description" + arithOperator + " " + description, "GraderDescription")
        End Sub
        <RadPropertyKey(ViewTableName, "GraderDescription")> Public Property GraderDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "GraderDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                Call SetFilter(ViewTableName, "GraderDescription", DbType.String, value, arithOperator, "Grader Description " + arithOperator + " " + Convert.ToString(value), "GraderDescription")
            End Set
        End Property

        ''' <summary>
        ''' Decimal filter with caller text, keyed by the bracketed "[Labour Cost]" that the
        ''' LabourCost getter reads.
        ''' </summary>
        Public Sub SetLabourCost(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Call SetFilter(ViewTableName, "[Labour Cost]", DbType.Decimal, value, arithOperator, "[ Labour  Cost]" + arithOperator + " " + description, "LabourCost")
        End Sub
        ''' <summary>
        ''' SetLabourCost also writes this filter. When unset it reads Decimal.Zero, the same as a
        ''' filter on a cost of 0.
        ''' </summary>
        <RadPropertyKey(ViewTableName, "[Labour Cost]")> Public Property LabourCost(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, "[Labour Cost]", Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName,
                          FieldNames.LabourCost,
                          DbType.Decimal,
                          value, arithOperator, FieldNames.LabourCost & " " & arithOperator & " " & Convert.ToString(value), "LabourCost")
            End Set
        End Property

    End Class

End Class
