' Adds pallet report criteria to a nested filter-arguments class. Each criterion lives in the
' filter store inherited from FilterArguments: SetFilter writes it under ViewTableName and a field
' name, and GetFilterParameter or GetFilterValue read it back by that field name, so a getter only
' sees what was stored under the same name. List setters store the ID list and join the matching
' display codes into a readable description. Display switches use the separate criteria-option
' store instead, and two flags sit in plain backing fields. UpdateOptimisedModeDateParameters
' renames date filters already in place, so it only has an effect after the date criteria have
' been set.
Imports DorleZa.Models
Imports Torvovia.Core
Imports Torvovia.Core.Data

Partial Public Class ReportDataFactory
    Implements IReportDataFactory

#Region "Nested Class : PalletReportArguments"
    Partial Public Class PalletReportCriteriaArguments

        Inherits FilterArguments

        ''' <summary>
        ''' Builds a new list from the PackPickingMethodId filter. With no filter the list is empty,
        ''' a stored list {3, 5} gives {3, 5}, and a single stored value 7 gives {7}. The lookup
        ''' uses the field name only, not the table. The setter stores the list with "=" and no
        ''' description, while SetPackPickingMethodIds also records a description.
        ''' </summary>
        Public Property PackPickingMethodIds() As List(Of Object)
            Get
                Dim filterParameter = GetFilterParameter("PackPickingMethodId")
                If filterParameter Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim result As New List(Of Object)
                ' Copying item by item means adding to or removing from the returned list leaves
                ' the stored filter as it was. A parameter whose FieldValue is Nothing is not an
                ' IList, so it gives a one-element list holding Nothing rather than an empty list.
                If TypeOf filterParameter.FieldValue Is IList Then
                    For Each val As Object In DirectCast(filterParameter.FieldValue, IList)
                        result.Add(val)
                    Next
                Else
                    result.Add(filterParameter.FieldValue)
                End If
                Return result
            End Get
            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, "PackPickingMethodId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' The codes only feed the description, and the values become the filter value. For
        ''' example, codes {"A", "B"} give "Pack Picking Method = (A, B)". The last argument names
        ''' the parameter.
        ''' </summary>
        Public Sub SetPackPickingMethodIds(values As List(Of Object), codes As List(Of Object))
            Dim descr = String.Empty
            If (codes Is Nothing) = False Then
                descr = String.Join(", ", codes)
                ' The text is wrapped only when the joined codes are non-empty, so Nothing or an
                ' empty code list leaves the description empty rather than "Pack Picking Method =
                ' ()".
                If Len(descr) > 0 Then
                    descr = "Pack Picking Method = (" & descr & ")"
                End If
            End If
            SetFilter(ViewTableName, "PackPickingMethodId", DbType.Int32, values, "=", descr, "PackPickingMethodId")
        End Sub

        ''' <summary>
        ''' The label uses the caller's description in place of the value, with no space before the
        ''' operator. For example, "X" with "=" gives "Pack Picking Method Code= X".
        ''' </summary>
        Public Sub SetPackPickingMethodCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackPickingMethodCode", DbType.String, value, arithOperator, "Pack Picking Method Code" & arithOperator & " " & description, "PackPickingMethodCode")
        End Sub
        ''' <summary>
        ''' The operator only matters to the setter. The getter ignores it and returns String.Empty
        ''' when no PackPickingMethodCode filter exists for ViewTableName.
        ''' </summary>
        Public Property PackPickingMethodCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackPickingMethodCode", String.Empty)
            End Get
            Set(value As String)
                ' Unlike SetPackPickingMethodCode, this builds the label from the value itself and
                ' passes no parameter-name argument.
                SetFilter(ViewTableName, "PackPickingMethodCode", DbType.String, value, arithOperator, "Pack Picking Method Code " & arithOperator & " " & Convert.ToString(value))
            End Set
        End Property

        ''' <summary>
        ''' Same pattern as SetPackPickingMethodCode, for the PackPickingMethodDescription field.
        ''' </summary>
        Public Sub SetPackPickingMethodDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackPickingMethodDescription", DbType.String, value, arithOperator, "Pack Picking Method Description" & arithOperator & " " & description, "PackPickingMethodDescription")
        End Sub
        ''' <summary>
        ''' The getter returns String.Empty when no filter exists. The setter labels the filter with
        ''' the value it is given.
        ''' </summary>
        Public Property PackPickingMethodDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackPickingMethodDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PackPickingMethodDescription", DbType.String, value, arithOperator, "Pack Picking Method Description " & arithOperator & " " & Convert.ToString(value))
            End Set
        End Property
        ''' <summary>
        ''' Turns the stored PartPallet value into a tri-state: Nothing gives Any, True gives Yes
        ''' and False gives No. With no PartPallet filter, GetFilterParameter yields Nothing, so
        ''' reading FieldValue throws and the Catch returns Any. A value Convert.ToBoolean cannot
        ''' handle also returns Any.
        ''' </summary>
        Public Property PartPallet(Optional arithOperator As String = "=") As YesNoAnyState
            Get
                Try
                    Dim filter = GetFilterParameter("PartPallet")
                    Dim result As Object = Nothing
                    If filter.FieldValue Is Nothing Then
                        result = YesNoAnyState.Any
                    Else
                        If Convert.ToBoolean(filter.FieldValue) = True Then
                            result = YesNoAnyState.Yes
                        Else
                            result = YesNoAnyState.No
                        End If
                    End If
                    Return Nz(result, YesNoAnyState.Any)
                Catch ex As Exception
                    Return YesNoAnyState.Any
                End Try
            End Get
            Set(ByVal value As YesNoAnyState)
                ' How Any, Yes and No end up in the filter store is decided by
                ' SetYesNoAnyStateFilter, and the getter above reads it back through
                ' Convert.ToBoolean.
                SetYesNoAnyStateFilter(ViewTableName, "PartPallet", value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same copying rules as PackPickingMethodIds, applied to the PackrunId filter.
        ''' </summary>
        Public Property PackrunIds() As List(Of Object)
            Get
                Dim filterParameter = GetFilterParameter("PackrunId")
                If filterParameter Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim result As New List(Of Object)
                If TypeOf filterParameter.FieldValue Is IList Then
                    For Each val As Object In DirectCast(filterParameter.FieldValue, IList)
                        result.Add(val)
                    Next
                Else
                    result.Add(filterParameter.FieldValue)
                End If
                Return result
            End Get
            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, "PackrunId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets picker group id criterion for vw_PalletReport
        ''' </summary>
        Public Property PickerGroupId(Optional arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no PickerGroupId filter exists, so 0 cannot be told apart from
                ' "no criterion".
                Return GetFilterValue(Of Integer)(ViewTableName, "PickerGroupId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "PickerGroupId", DbType.Int32, value, arithOperator, "Picker Group " & arithOperator & " " & Convert.ToString(value), "PickerGroupId")
            End Set
        End Property

        ''' <summary>
        ''' Shares the field name PickerGroupId with PickerGroupId, so both properties read and
        ''' write the same stored filter. Here the value is handled as a list, and the copying rules
        ''' match PackPickingMethodIds.
        ''' </summary>
        Public Property PickerGroupIds() As List(Of Object)
            Get
                Dim filterParameter = GetFilterParameter("PickerGroupId")
                If filterParameter Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim result As New List(Of Object)
                If TypeOf filterParameter.FieldValue Is IList Then
                    For Each val As Object In DirectCast(filterParameter.FieldValue, IList)
                        result.Add(val)
                    Next
                Else
                    result.Add(filterParameter.FieldValue)
                End If
                Return result
            End Get
            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, "PickerGroupId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' For example, codes {"R1", "R2"} give the description "Packrun = (R1, R2)". Nothing or
        ''' empty codes leave it empty, and the values list becomes the PackrunId filter.
        ''' </summary>
        Public Sub SetPackrunIds(values As List(Of Object), codes As List(Of Object))
            Dim descr = String.Empty
            If (codes Is Nothing) = False Then
                descr = String.Join(", ", codes)
                If Len(descr) > 0 Then
                    descr = "Packrun = (" & descr & ")"
                End If
            End If
            SetFilter(ViewTableName, "PackrunId", DbType.Int32, values, "=", descr, "PackrunId")
        End Sub

        ''' <summary>
        ''' Same pattern for the PickerId field, with descriptions such as "Picker = (A, B)".
        ''' </summary>
        Public Sub SetPickerIds(values As List(Of Object), codes As List(Of Object))
            Dim descr = String.Empty
            If (codes Is Nothing) = False Then
                descr = String.Join(", ", codes)
                If Len(descr) > 0 Then
                    descr = "Picker = (" & descr & ")"
                End If
            End If
            SetFilter(ViewTableName, "PickerId", DbType.Int32, values, "=", descr, "PickerId")
        End Sub

        ''' <summary>
        ''' Same pattern for FieldPackQualityId, labelled "Field Pack Quality = (...)".
        ''' </summary>
        Public Sub SetFieldPackQualityIds(values As List(Of Object), codes As List(Of Object))
            Dim descr = String.Empty
            If (codes Is Nothing) = False Then
                descr = String.Join(", ", codes)
                If Len(descr) > 0 Then
                    descr = "Field Pack Quality = (" & descr & ")"
                End If
            End If
            SetFilter(ViewTableName, "FieldPackQualityId", DbType.Int32, values, "=", descr, "FieldPackQualityId")
        End Sub

        ''' <summary>
        ''' Same pattern for PickRateId, labelled "Pick Rate = (...)".
        ''' </summary>
        Public Sub SetPickRateIds(values As List(Of Object), codes As List(Of Object))
            Dim descr = String.Empty
            If (codes Is Nothing) = False Then
                descr = String.Join(", ", codes)
                If Len(descr) > 0 Then
                    descr = "Pick Rate = (" & descr & ")"
                End If
            End If
            SetFilter(ViewTableName, "PickRateId", DbType.Int32, values, "=", descr, "PickRateId")
        End Sub

        ''' <summary>
        ''' Writes the same PickerGroupId filter that PickerGroupId and PickerGroupIds read, and
        ''' adds the description "Picker Group = (...)".
        ''' </summary>
        Public Sub SetPickerGroupIds(values As List(Of Object), codes As List(Of Object))
            Dim descr = String.Empty
            If (codes Is Nothing) = False Then
                descr = String.Join(", ", codes)
                If Len(descr) > 0 Then
                    descr = "Picker Group = (" & descr & ")"
                End If
            End If
            SetFilter(ViewTableName, "PickerGroupId", DbType.Int32, values, "=", descr, "PickerGroupId")
        End Sub

        ''' <summary>
        ''' Renames date filters in place, both field name and parameter name. StartDateTime becomes
        ''' TipDate on table Packrun_1, becomes PackrunStartDate on Packrun, and is left alone on
        ''' any other table. EndDateTime becomes PackrunEndDate and PackDate becomes PackedOnDate
        ''' whatever the table. A second call changes nothing, because the new names are no longer
        ''' in dateFields.
        ''' </summary>
        Public Sub UpdateOptimisedModeDateParameters()
            ' The Select Case below acts only on names in this array, so a new date field must be
            ' added both here and as a Case.
            Dim dateFields As String() = New String() {"StartDateTime", "EndDateTime", "PackDate", "StartDateTime"}
            ' The same mapping is applied to DynamicParameters in the second loop. Keep the two
            ' loops in step, or the two kinds of parameter will end up with different names.
            For Each parameter As Torvovia.Interfaces.IFilterParameter In Me.FilterParameters
                If dateFields.Contains(parameter.FieldName) Then
                    Select Case parameter.FieldName
                        Case "StartDateTime"
                            If parameter.TableName = "Packrun_1" Then
                                parameter.FieldName = "TipDate"
                                ' String.Replace is case-sensitive and replaces every occurrence.
                                ' For example, a parameter name "StartDateTime_From" becomes
                                ' "TipDate_From".
                                parameter.ParameterName = parameter.ParameterName.Replace("StartDateTime", "TipDate")
                            ElseIf parameter.TableName = "Packrun" Then
                                parameter.FieldName = "PackrunStartDate"
                                parameter.ParameterName = parameter.ParameterName.Replace("StartDateTime", "PackrunStartDate")
                            End If
                        ' No TableName check here, unlike StartDateTime.
                        Case "EndDateTime"
                            parameter.FieldName = "PackrunEndDate"
                            parameter.ParameterName = parameter.ParameterName.Replace("EndDateTime", "PackrunEndDate")
                        Case "PackDate"
                            parameter.FieldName = "PackedOnDate"
                            parameter.ParameterName = parameter.ParameterName.Replace("PackDate", "PackedOnDate")
                    End Select
                End If
            Next
            ' Dynamic parameters get exactly the same renaming as the plain filter parameters
            ' above.
            For Each dynamicParameter As Torvovia.Interfaces.IDynamicFilterParameter In Me.DynamicParameters
                If dateFields.Contains(dynamicParameter.FieldName) Then
                    Select Case dynamicParameter.FieldName
                        Case "StartDateTime"
                            If dynamicParameter.TableName = "Packrun_1" Then
                                dynamicParameter.FieldName = "TipDate"
                                dynamicParameter.ParameterName = dynamicParameter.ParameterName.Replace("StartDateTime", "TipDate")
                            ElseIf dynamicParameter.TableName = "Packrun" Then
                                dynamicParameter.FieldName = "PackrunStartDate"
                                dynamicParameter.ParameterName = dynamicParameter.ParameterName.Replace("StartDateTime", "PackrunStartDate")
                            End If
                        Case "EndDateTime"
                            dynamicParameter.FieldName = "PackrunEndDate"
                            dynamicParameter.ParameterName = dynamicParameter.ParameterName.Replace("EndDateTime", "PackrunEndDate")
                        Case "PackDate"
                            dynamicParameter.FieldName = "PackedOnDate"
                            dynamicParameter.ParameterName = dynamicParameter.ParameterName.Replace("PackDate", "PackedOnDate")
                    End Select
                End If
            Next
        End Sub

        ''' <summary>
        ''' Kept in a backing field rather than in the filter or criteria-option stores, so
        ''' GetFilterParameter and GetCriteriaOptionValue never see it.
        ''' </summary>
        Public Property IncludeWriteOff() As Boolean
            Get
                Return _IncludeWriteOff
            End Get
            Set(ByVal value As Boolean)
                _IncludeWriteOff = value
            End Set
        End Property

        ''' <summary>
        ''' Also a plain backing field, outside the filter and criteria-option stores.
        ''' </summary>
        Public Property IncludeDespatchData() As Boolean
            Get
                Return _IncludeDespatchData
            End Get
            Set(ByVal value As Boolean)
                _IncludeDespatchData = value
            End Set
        End Property

        ''' <summary>
        ''' Uses the same tri-state mapping and fallback to Any as PartPallet, but for the
        ''' InwardsProduct filter.
        ''' </summary>
        Public Property InwardsProduct(Optional arithOperator As String = "=") As YesNoAnyState
            Get
                Try
                    Dim filter = GetFilterParameter("InwardsProduct")
                    Dim result As Object = Nothing
                    If filter.FieldValue Is Nothing Then
                        result = YesNoAnyState.Any
                    Else
                        If Convert.ToBoolean(filter.FieldValue) = True Then
                            result = YesNoAnyState.Yes
                        Else
                            result = YesNoAnyState.No
                        End If
                    End If
                    Return Nz(result, YesNoAnyState.Any)
                Catch ex As Exception
                    Return YesNoAnyState.Any
                End Try
            End Get
            Set(ByVal value As YesNoAnyState)
                ' The description names the direction rather than Yes or No. For example,
                ' Yes with "=" gives "Inwards Product= Inwards Only".
                Dim descr As String = ""
                Select Case value
                    Case YesNoAnyState.Any
                        descr = "Both"
                    Case YesNoAnyState.No
                        descr = "Outwards Only"
                    Case YesNoAnyState.Yes
                        descr = "Inwards Only"
                    ' Covers values outside the three named states. For example, a value cast from
                    ' 5 is described as "5".
                    Case Else
                        descr = Convert.ToString(CInt(value))
                End Select
                SetYesNoAnyStateFilter(ViewTableName, "InwardsProduct", value, arithOperator, "Inwards Product" & arithOperator & " " & descr)
            End Set
        End Property

        ''' <summary>
        ''' Same copying rules as PackPickingMethodIds, for the PackrunChargeTypeId filter. It
        ''' shares that field with PackrunChargeTypeId and SetPackrunChargeTypeIds.
        ''' </summary>
        Public Property PackrunChargeTypeIds() As List(Of Object)
            Get
                Dim filterParameter = GetFilterParameter("PackrunChargeTypeId")
                If filterParameter Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim result As New List(Of Object)
                If TypeOf filterParameter.FieldValue Is IList Then
                    For Each val As Object In DirectCast(filterParameter.FieldValue, IList)
                        result.Add(val)
                    Next
                Else
                    result.Add(filterParameter.FieldValue)
                End If
                Return result
            End Get
            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, "PackrunChargeTypeId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' The getter returns 0 when no filter exists. The setter labels the filter with the
        ''' numeric value, for example "PackrunChargeType = 4".
        ''' </summary>
        Public Property PackrunChargeTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "PackrunChargeTypeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "PackrunChargeTypeId", DbType.Int32, value, arithOperator, "PackrunChargeType " & arithOperator & " " & Convert.ToString(value), "PackrunChargeTypeId")
            End Set
        End Property

        ''' <summary>
        ''' Same as the property setter, but the label carries the caller's description instead of
        ''' the number.
        ''' </summary>
        Public Sub SetPackrunChargeTypeId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackrunChargeTypeId", DbType.Int32, value, arithOperator, "PackrunChargeType " & arithOperator & " " & description, "PackrunChargeTypeId")
        End Sub

        ''' <summary>
        ''' For example, codes {"A"} give "PackrunChargeType = (A)". Nothing or empty codes leave
        ''' the description empty.
        ''' </summary>
        Public Sub SetPackrunChargeTypeIds(values As List(Of Object), codes As List(Of Object))
            Dim descr = String.Empty
            If (codes Is Nothing) = False Then
                descr = String.Join(", ", codes)
                If Len(descr) > 0 Then
                    descr = "PackrunChargeType = (" & descr & ")"
                End If
            End If
            SetFilter(ViewTableName, "PackrunChargeTypeId", DbType.Int32, values, "=", descr, "PackrunChargeTypeId")
        End Sub

        ''' <summary>
        ''' Same copying rules, for PackrunTypeId. It shares that field with PackrunTypeId,
        ''' SetPackrunTypeId and SetPackrunTypeIds.
        ''' </summary>
        Public Property PackrunTypeIds() As List(Of Object)
            Get
                Dim filterParameter = GetFilterParameter("PackrunTypeId")
                If filterParameter Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim result As New List(Of Object)
                If TypeOf filterParameter.FieldValue Is IList Then
                    For Each val As Object In DirectCast(filterParameter.FieldValue, IList)
                        result.Add(val)
                    Next
                Else
                    result.Add(filterParameter.FieldValue)
                End If
                Return result
            End Get
            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, "PackrunTypeId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' The getter returns 0 when no filter exists. The setter labels the filter with the
        ''' numeric value.
        ''' </summary>
        Public Property PackrunTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "PackrunTypeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "PackrunTypeId", DbType.Int32, value, arithOperator, "PackrunType " & arithOperator & " " & Convert.ToString(value), "PackrunTypeId")
            End Set
        End Property

        ''' <summary>
        ''' The label carries the caller's description in place of the number.
        ''' </summary>
        Public Sub SetPackrunTypeId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackrunTypeId", DbType.Int32, value, arithOperator, "PackrunType " & arithOperator & " " & description, "PackrunTypeId")
        End Sub

        ''' <summary>
        ''' For example, codes {"A", "B"} give "PackrunType = (A, B)".
        ''' </summary>
        Public Sub SetPackrunTypeIds(values As List(Of Object), codes As List(Of Object))
            Dim descr = String.Empty
            If (codes Is Nothing) = False Then
                descr = String.Join(", ", codes)
                If Len(descr) > 0 Then
                    descr = "PackrunType = (" & descr & ")"
                End If
            End If
            SetFilter(ViewTableName, "PackrunTypeId", DbType.Int32, values, "=", descr, "PackrunTypeId")
        End Sub

        ''' <summary>
        ''' Stored as a Boolean filter, not a criteria option. With no filter, reading FieldValue on
        ''' Nothing throws and the getter returns False. CBool of a Nothing value is also False. The
        ''' setter records the filter even for False, labelled "Show Latest Despatch Only = False".
        ''' </summary>
        Public Property ShowLatestDespatchOnly() As Boolean
            Get
                Try
                    Return CBool(GetFilterParameter("ShowLatestDespatchOnly").FieldValue)
                Catch ex As Exception
                    Return False
                End Try
            End Get
            Set(ByVal value As Boolean)
                SetFilter(ViewTableName, "ShowLatestDespatchOnly", DbType.Boolean, value, "=", "Show Latest Despatch Only = " & Convert.ToString(value), "ShowLatestDespatchOnly")
            End Set
        End Property

        ''' <summary>
        ''' Same storage and fallback to False as ShowLatestDespatchOnly, for the
        ''' ShowLocatedStockOnly filter.
        ''' </summary>
        Public Property ShowLocatedStockOnly() As Boolean
            Get
                Try
                    Return CBool(GetFilterParameter("ShowLocatedStockOnly").FieldValue)
                Catch ex As Exception
                    Return False
                End Try
            End Get
            Set(ByVal value As Boolean)
                SetFilter(ViewTableName, "ShowLocatedStockOnly", DbType.Boolean, value, "=", "Show Located Stock Only = " & Convert.ToString(value), "ShowLocatedStockOnly")
            End Set
        End Property

        ''' <summary>
        ''' Unlike the other list getters, this looks up by both ViewTableName and field name, so a
        ''' MarketId filter on another table is not returned.
        ''' </summary>
        Public Property MarketIds() As List(Of Object)
            Get
                Dim filterParameter = GetFilterParameter(ViewTableName, "MarketId")
                If filterParameter Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim result As New List(Of Object)
                If TypeOf filterParameter.FieldValue Is IList Then
                    For Each val As Object In DirectCast(filterParameter.FieldValue, IList)
                        result.Add(val)
                    Next
                Else
                    result.Add(filterParameter.FieldValue)
                End If
                Return result
            End Get
            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, "MarketId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' For example, codes {"M1"} give "Market = (M1)". The values list becomes the MarketId
        ''' filter.
        ''' </summary>
        Public Sub SetMarketIds(values As List(Of Object), codes As List(Of Object))
            Dim descr = String.Empty
            If (codes Is Nothing) = False Then
                descr = String.Join(", ", codes)
                If Len(descr) > 0 Then
                    descr = "Market = (" & descr & ")"
                End If
            End If
            SetFilter(ViewTableName, "MarketId", DbType.Int32, values, "=", descr, "MarketId")
        End Sub

        ''' <summary>
        ''' A display option kept in the criteria-option store, not a filter. It defaults to False
        ''' when never set.
        ''' </summary>
        Public Property ShowMarketColumns() As Boolean
            Get
                Return MyBase.GetCriteriaOptionValue(Of Boolean)("ShowMarketColumns", False)
            End Get
            Set(ByVal value As Boolean)
                MyBase.SetCriteriaOption("ShowMarketColumns", value)
            End Set
        End Property

        ''' <summary>
        ''' Stored as a comma-joined string: {3, 12} is saved as "3,12" and read back as {3, 12} by
        ''' Split and CInt. An empty list saves "" and reads back empty.
        ''' </summary>
        Public Property MarketColumnIdsToShow() As List(Of Integer)
            Get
                ' CStr of a missing option gives Nothing, which the IsNullOrEmpty check turns into
                ' an empty list.
                Dim optionValue As String = CStr(MyBase.GetCriteriaOptionValue("MarketColumnIdsToShow"))
                Dim result As New List(Of Integer)
                If Not String.IsNullOrEmpty(optionValue) AndAlso optionValue.Length > 0 Then
                    Dim ids As String() = Split(optionValue, ",")
                    For i As Integer = 0 To ids.Count - 1
                        ' A piece that is not a whole number makes CInt throw. Because the setter
                        ' only writes integers, this can only happen if the option was stored some
                        ' other way.
                        result.Add(CInt(ids(i)))
                    Next
                End If
                Return result
            End Get
            Set(ByVal value As List(Of Integer))
                ' Passing Nothing as the value makes Select throw ArgumentNullException before
                ' anything is stored.
                Dim ids As String = String.Join(",", value.Select(Function(i) i.ToString()).ToArray())
                MyBase.SetCriteriaOption("MarketColumnIdsToShow", ids)
            End Set
        End Property

        ''' <summary>
        ''' A criteria option that defaults to False.
        ''' </summary>
        Public Property ShowPalletIndicators() As Boolean
            Get
                Return MyBase.GetCriteriaOptionValue(Of Boolean)("ShowPalletIndicators", False)
            End Get
            Set(ByVal value As Boolean)
                MyBase.SetCriteriaOption("ShowPalletIndicators", value)
            End Set
        End Property

        ''' <summary>
        ''' A criteria option that defaults to False, like ShowPalletIndicators.
        ''' </summary>
        Public Property ShowMarketHoldsString() As Boolean
            Get
                Return MyBase.GetCriteriaOptionValue(Of Boolean)("ShowMarketHoldsString", False)
            End Get
            Set(ByVal value As Boolean)
                MyBase.SetCriteriaOption("ShowMarketHoldsString", value)
            End Set
        End Property
    End Class
#End Region

End Class
