' Adds to the criteria-arguments class the report filters for packrun start and end dates, pallet
' best-before date, pack picking method, part pallet state, and packrun, picker, picker group,
' field pack quality and pick rate ids. Each setter writes through the inherited SetFilter,
' SetDynamicFilter, SetDateRange or SetYesNoAnyStateFilter, keyed by a table or alias name, a
' column, a DbType and an operator, and also passes a readable description. Getters read back
' through GetFilterParameter, GetFilterValue or DynamicParameters and fall back to
' Constants.EmptyDateValue, YesNoAnyState.Any, an empty string or an empty list.
' UpdateNormalModeDateParameters renames stored filter and dynamic parameters from alias field
' names to column and table names, so the lookups here by StartDateTime, EndDateTime and similar
' names can find them.
Imports System.Linq.Expressions
Imports Dapper
Imports DorleZa.DapperObjects
Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports DorleZa.RegistryWrappers
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.Core.Data.SQL
Imports Torvovia.Interfaces

Partial Public Class ReportDataFactory

    Partial Public Class OptimisedPalletReportCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Checks both field and table, so a StartDateTime dynamic parameter on any other table,
        ''' such as Packrun_1, does not count here.
        ''' </summary>
        Public Function HasDynamicPackrunStartDate() As Boolean
            Return Me.DynamicParameters.Any(Function(fp) fp.FieldName = "StartDateTime" And fp.TableName = "Packrun")
        End Function
        Public Property PackrunStartDateDynamicParameterTypeID As String
            Get
                ' The first dynamic parameter on Packrun.StartDateTime supplies the type ID; when
                ' there is none the getter returns an empty string rather than Nothing.
                Dim dp As IDynamicFilterParameter = Me.DynamicParameters.FirstOrDefault(Function(dp1) dp1.FieldName = "StartDateTime" AndAlso dp1.TableName = "Packrun")
                If dp Is Nothing Then Return String.Empty

                Return dp.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                ' The setter passes the type ID on to SetDynamicFilter together with the DateTime
                ' column type, so the actual date is left to the dynamic parameter rather than
                ' stored here.
                SetDynamicFilter("Packrun", "StartDateTime", DbType.DateTime, value, "StartDateTime")
            End Set
        End Property
        Public Sub SetPackrunStartDateDateRange(fromDate As Date, toDate As Date)
            ' Sets both bounds in one call; each description uses ToShortDateString, so its text
            ' follows the current culture's short date format.
            Me.SetDateRange("Packrun", "StartDateTime", fromDate, toDate, "Packrun Start Date >= " & fromDate.ToShortDateString(), "Packrun Start Date <= " & toDate.ToShortDateString())
        End Sub
        Public Property FromPackrunStartDate As Date
            Get
                ' Any failure during the lookup, including reading fieldValue when no matching
                ' parameter comes back, yields Constants.EmptyDateValue instead of an exception.
                Try
                    ' The lower bound is found under the Packrun table by the name that
                    ' GetFromParameterName derives from the column name.
                    Return Me.GetFilterParameter("Packrun", Me.GetFromParameterName("StartDateTime")).fieldValue

                Catch ex As Exception
                    Return Constants.EmptyDateValue

                End Try
            End Get
            Set(ByVal value As Date)
                ' Stores a single lower bound with the >= operator; the upper bound is set
                ' separately through ToPackrunStartDate.
                SetFilter("Packrun", "StartDateTime", DbType.DateTime, value, ">=", "Packrun Start Date >= " & value.ToShortDateString(), "PackrunStartDate")
            End Set
        End Property
        Public Property ToPackrunStartDate As Date
            Get
                Try
                    Return GetFilterParameter("Packrun", GetToParameterName("StartDateTime")).FieldValue

                Catch ex As Exception
                    Return Constants.EmptyDateValue

                End Try
            End Get
            Set(ByVal value As Date)
                ' Stores the upper bound with <= and the same descriptive prefix as the lower
                ' bound, so each bound gets its own description.
                SetFilter("Packrun", "StartDateTime", DbType.DateTime, value, "<=", "Packrun Start Date <= " & value.ToShortDateString(), "PackrunStartDate")
            End Set
        End Property
        ''' <summary>
        ''' The operator argument only affects the setter; the getter returns the value stored for
        ''' Packrun.EndDateTime, or Constants.EmptyDateValue when none is stored.
        ''' </summary>
        Public Property PackrunEndDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return MyBase.GetFilterValue(Of Date)("Packrun", "EndDateTime", Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                ' Unlike the range setters, the description uses Convert.ToString, so it includes
                ' the time portion as well as the date.
                MyBase.SetFilter("Packrun", "EndDateTime", DbType.DateTime, value, arithOperator, "Packrun End Date " & arithOperator & " " & Convert.ToString(value), "EndDateTime")
            End Set
        End Property
        Public Function HasDynamicPackrunEndDate() As Boolean
            ' Matches on the field name alone, so an EndDateTime dynamic parameter on any table
            ' counts.
            Return Me.DynamicParameters.Any(Function(fp) fp.FieldName = "EndDateTime")
        End Function
        Public Property PackrunEndDateDynamicParameterTypeID As String
            Get
                ' Also matches on the field name alone; the first such dynamic parameter supplies
                ' the type ID, and an empty string is returned when there is none.
                Dim dp As IDynamicFilterParameter = Me.DynamicParameters.FirstOrDefault(Function(dp1) dp1.FieldName = "EndDateTime")
                If dp Is Nothing Then Return String.Empty

                Return dp.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                SetDynamicFilter("Packrun", "EndDateTime", DbType.DateTime, value, "PackrunEndDate")
            End Set
        End Property
        Public Sub SetPackrunEndDateDateRange(fromDate As Date, toDate As Date)
            Me.SetDateRange("Packrun", "EndDateTime", fromDate, toDate, "Packrun End Date >= " & fromDate.ToShortDateString(), "Packrun End Date <= " & toDate.ToShortDateString())
        End Sub
        Public Property FromPackrunEndDate As Date
            Get
                Try
                    ' Looks up by parameter name only, without a table, and returns EmptyDateValue
                    ' on any failure.
                    Return Me.GetFilterParameter(Me.GetFromParameterName("EndDateTime")).fieldValue

                Catch ex As Exception
                    Return Constants.EmptyDateValue

                End Try
            End Get
            Set(ByVal value As Date)
                SetFilter("Packrun", "EndDateTime", DbType.DateTime, value, ">=", "Packrun End Date >= " & value.ToShortDateString(), "PackrunEndDate")
            End Set
        End Property
        Public Property ToPackrunEndDate As Date
            Get
                Try
                    ' The upper bound uses the name that GetToParameterName derives, and any
                    ' failure falls back to EmptyDateValue.
                    Return Me.GetFilterParameter(Me.GetToParameterName("EndDateTime")).fieldValue

                Catch ex As Exception
                    Return Constants.EmptyDateValue

                End Try
            End Get
            Set(ByVal value As Date)
                SetFilter("Packrun", "EndDateTime", DbType.DateTime, value, "<=", "Packrun End Date <= " & value.ToShortDateString(), "PackrunEndDate")
            End Set
        End Property
        Public Sub SetBestBeforeDate(value As Date, description As String, Optional ByVal arithOperator As String = "=")
            ' The caller supplies the display text, so the description shows that text rather than
            ' a formatted date.
            SetFilter("Pallet", "BestBeforeDate", DbType.DateTime, value, arithOperator, "Best Before Date" & arithOperator & " " & description, "BestBeforeDate")
        End Sub
        Public Property BestBeforeDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' The operator argument is ignored here; the getter returns the stored
                ' Pallet.BestBeforeDate value or EmptyDateValue.
                Return MyBase.GetFilterValue(Of Date)("Pallet", "BestBeforeDate", Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                MyBase.SetFilter("Pallet", "BestBeforeDate", DbType.DateTime, value, arithOperator, "Best Before Date " & arithOperator & " " & Convert.ToString(value), "BestBeforeDate")
            End Set
        End Property
        Public Function HasDynamicBestBeforeDate() As Boolean
            ' Matches any dynamic parameter whose field is BestBeforeDate, whatever its table.
            Return Me.DynamicParameters.Any(Function(fp) fp.FieldName = "BestBeforeDate")
        End Function
        Public Property BestBeforeDateDynamicParameterTypeID As String
            Get
                Dim dp As IDynamicFilterParameter = Me.DynamicParameters.FirstOrDefault(Function(dp1) dp1.FieldName = "BestBeforeDate")
                If dp Is Nothing Then Return String.Empty

                Return dp.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                ' The type ID goes to SetDynamicFilter on Pallet.BestBeforeDate with the DateTime
                ' column type.
                SetDynamicFilter("Pallet", "BestBeforeDate", DbType.DateTime, value, "BestBeforeDate")
            End Set
        End Property
        Public Sub SetBestBeforeDateDateRange(fromDate As Date, toDate As Date)
            ' Sets both best-before bounds in one call, with culture-dependent short date
            ' descriptions.
            Me.SetDateRange("Pallet", "BestBeforeDate", fromDate, toDate, "Best Before Date >= " & fromDate.ToShortDateString(), "Best Before Date <= " & toDate.ToShortDateString())
        End Sub
        Public Property FromBestBeforeDate As Date
            Get
                Try
                    ' Looks up by the derived from-parameter name only, and returns EmptyDateValue
                    ' if the lookup fails.
                    Return Me.GetFilterParameter(Me.GetFromParameterName("BestBeforeDate")).fieldValue

                Catch ex As Exception
                    Return Constants.EmptyDateValue

                End Try
            End Get
            Set(ByVal value As Date)
                ' The parameter name comes from GetFromParameterName, which is the same name the
                ' getter above looks up.
                SetFilter("Pallet", "BestBeforeDate", DbType.DateTime, value, ">=", "Best Before Date >= " & value.ToShortDateString(), Me.GetFromParameterName("BestBeforeDate"))
            End Set
        End Property
        Public Property ToBestBeforeDate As Date
            Get
                Try
                    ' Reads the upper bound under the name that GetToParameterName derives,
                    ' falling back to EmptyDateValue on any failure.
                    Return Me.GetFilterParameter(Me.GetToParameterName("BestBeforeDate")).fieldValue

                Catch ex As Exception
                    Return Constants.EmptyDateValue

                End Try
            End Get
            Set(ByVal value As Date)
                SetFilter("Pallet", "BestBeforeDate", DbType.DateTime, value, "<=", "Best Before Date <= " & value.ToShortDateString(), Me.GetFromParameterName("BestBeforeDate"))
            End Set
        End Property
        Public Sub SetPackPickingMethodId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            ' The filter targets the cte_ProductDetails_1 alias as an Int32 column; the
            ' description comes from the caller rather than from the id.
            SetFilter("cte_ProductDetails_1", "PickingMethodId", DbType.Int32, value, arithOperator, "Pack Picking Method" & arithOperator & " " & description, "PickingMethodId")
        End Sub
        Public Property PackPickingMethodId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)("cte_ProductDetails_1", "PickingMethodId")
            End Get
            Set(value As Integer)
                ' The description shows the raw integer id, for example "Pack Picking Method = 3"
                ' when the operator is the default "=".
                MyBase.SetFilter("cte_ProductDetails_1", "PickingMethodId", DbType.Int32, value, arithOperator, "Pack Picking Method " & arithOperator & " " & Convert.ToString(value), "PickingMethodId")
            End Set
        End Property
        Public ReadOnly Property PackPickingMethod_DataSource As DataTable
            Get
                Const fn1 As String = "PickingMethodId"
                Const tn1 As String = "cte_ProductDetails_1"
                Const d1 As String = "Pack Picking Method"

                ' Returns Nothing when no system arguments are set, so callers binding to this
                ' data source must allow for a missing table.
                If mSysArgs Is Nothing Then Return Nothing

                ' The grouped table is built from the same alias and column that the picking
                ' method filters use, with the description as its label.
                Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, tn1, fn1, d1)
            End Get
        End Property
        Public Property PackPickingMethodIds() As List(Of Object)
            Get
                ' Reads the parameter named PackPickingMethodId, which is the name
                ' SetPackPickingMethodIds stores its values under.
                Dim fp As FilterParameter = Me.GetFilterParameter("PackPickingMethodId")
                If fp Is Nothing Then Return New List(Of Object)

                Dim idList As New List(Of Object)
                ' A list value is copied item by item into a new list, a single value becomes a
                ' one-item list, and no parameter at all gives an empty list.
                If TypeOf fp.FieldValue Is IList Then
                    For Each value As Object In DirectCast(fp.FieldValue, IList)
                        idList.Add(value)
                    Next
                Else
                    idList.Add(fp.FieldValue)
                End If

                Return idList
            End Get
            Set(ByVal value As List(Of Object))
                ' The setter passes neither a description nor a parameter name, unlike
                ' SetPackPickingMethodIds.
                Me.SetFilter("cte_ProductDetails_1", "PickingMethodId", DbType.Int32, value, "=")
            End Set
        End Property
        Public Sub SetPackPickingMethodIds(values As List(Of Object), codes As List(Of Object))
            Dim idList As String
            ' The codes only build the description, while the values are what gets filtered; for
            ' example codes {"HP", "BK"} give "Pack Picking Method = (HP, BK)".
            If codes IsNot Nothing Then
                idList = String.Join(", ", codes)
                ' An empty codes list joins to a zero-length string, so the description stays
                ' empty rather than showing "()".
                If Len(idList) > 0 Then idList = "Pack Picking Method = (" & idList & ")"
            Else
                idList = String.Empty
            End If

            Me.SetFilter("cte_ProductDetails_1", "PickingMethodId", DbType.Int32, values, "=", idList, "PackPickingMethodId")
        End Sub
        ''' <summary>
        ''' The stored value is read back as a three-way state: no value gives Any, a value
        ''' that converts to True gives Yes, anything else that converts gives No. The operator
        ''' argument is used only by the setter.
        ''' </summary>
        Public Property PartPallet(Optional ByVal arithOperator As String = "=") As YesNoAnyState
            Get
                Try
                    ' Get the parameter for the filter
                    Dim filterParameter As FilterParameter = Me.GetFilterParameter("PartPallet")

                    ' Convert the parameter value into the corresponding YesNoAnyState enumeration
                    Dim stateValue As Object = Nothing
                    ' A stored value of Nothing means no restriction, so the getter reports Any.
                    If filterParameter.fieldValue Is Nothing Then
                        stateValue = YesNoAnyState.Any

                    Else
                        ' Convert.ToBoolean maps True, "True" or a non-zero number to Yes, and
                        ' False or zero to No; a value it cannot convert throws, and the catch
                        ' then returns Any.
                        If Convert.ToBoolean(filterParameter.fieldvalue) Then
                            stateValue = YesNoAnyState.Yes
                        Else
                            stateValue = YesNoAnyState.No
                        End If

                    End If

                    Return Nz(Of YesNoAnyState)(stateValue, YesNoAnyState.Any)

                Catch ex As Exception
                    ' Also reached when no PartPallet parameter exists, because reading fieldValue
                    ' then fails.
                    Return YesNoAnyState.Any

                End Try
            End Get
            Set(ByVal value As YesNoAnyState)
                ' Convert.ToString on the enum gives its member name, so setting Yes with "="
                ' produces the description "Part Pallet= Yes".
                SetYesNoAnyStateFilter("Pallet", "PartPallet", value, arithOperator, "Part Pallet" & arithOperator & " " & Convert.ToString(value))
            End Set
        End Property
        Public Property PackrunIds() As List(Of Object)
            Get
                ' Reads the parameter named PackrunId, which SetPackrunIds uses as its parameter
                ' name, and normalises it to a list in the same way as PackPickingMethodIds.
                Dim fp As FilterParameter = Me.GetFilterParameter("PackrunId")
                If fp Is Nothing Then Return New List(Of Object)

                Dim idList As New List(Of Object)
                If TypeOf fp.FieldValue Is IList Then
                    For Each value As Object In DirectCast(fp.FieldValue, IList)
                        idList.Add(value)
                    Next
                Else
                    idList.Add(fp.FieldValue)
                End If

                Return idList
            End Get
            Set(ByVal value As List(Of Object))
                Me.SetFilter("Packrun", "PackrunId", DbType.Int32, value, "=")
            End Set
        End Property
        Public Property PickerGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The table is given with its schema as dbo.PickerGroup, and the multi-select
                ' picker group methods below use the same name.
                Return GetFilterValue(Of Integer)("dbo.PickerGroup", "PickerGroupId")
            End Get
            Set(value As Integer)
                SetFilter("dbo.PickerGroup", "PickerGroupId", DbType.Int32, value, arithOperator, "Picker Group " & arithOperator & " " & Convert.ToString(value), "PickerGroupId")
            End Set
        End Property
        Public Property PickerGroupIds() As List(Of Object)
            Get
                ' Works like PackrunIds, reading the PickerGroupId parameter that
                ' SetPickerGroupIds writes.
                Dim fp As FilterParameter = Me.GetFilterParameter("PickerGroupId")
                If fp Is Nothing Then Return New List(Of Object)

                Dim idList As New List(Of Object)
                If TypeOf fp.FieldValue Is IList Then
                    For Each value As Object In DirectCast(fp.FieldValue, IList)
                        idList.Add(value)
                    Next
                Else
                    idList.Add(fp.FieldValue)
                End If

                Return idList
            End Get
            Set(ByVal value As List(Of Object))
                ' Stores the list with "=" and no description, so the description built by
                ' SetPickerGroupIds is replaced.
                Me.SetFilter("dbo.PickerGroup", "PickerGroupId", DbType.Int32, value, "=")
            End Set
        End Property
        Public Sub SetPackrunIds(values As List(Of Object), codes As List(Of Object))
            Dim idList As String
            ' Nothing codes and empty codes both leave the description empty; otherwise it reads
            ' "Packrun = (" followed by the joined codes and ")".
            If codes IsNot Nothing Then
                idList = String.Join(", ", codes)
                If Len(idList) > 0 Then idList = "Packrun = (" & idList & ")"
            Else
                idList = String.Empty
            End If

            ' The ids go to Packrun.PackrunId under the parameter name PackrunId, which the
            ' PackrunIds getter reads.
            Me.SetFilter("Packrun", "PackrunId", DbType.Int32, values, "=", idList, "PackrunId")
        End Sub
        Public Sub SetPickerIds(values As List(Of Object), codes As List(Of Object))
            Dim idList As String
            ' Builds the "Picker = (...)" description from the codes, while the filter itself uses
            ' the id values.
            If codes IsNot Nothing Then
                idList = String.Join(", ", codes)
                If Len(idList) > 0 Then idList = "Picker = (" & idList & ")"
            Else
                idList = String.Empty
            End If

            ' Filters dbo.Picker.PickerId with "=" against the whole list of ids.
            Me.SetFilter("dbo.Picker", "PickerId", DbType.Int32, values, "=", idList, "PickerId")
        End Sub
        Public Sub SetFieldPackQualityIds(values As List(Of Object), codes As List(Of Object))
            Dim idList As String
            ' The codes give the text "Field Pack Quality = (...)"; a Nothing or empty codes list
            ' leaves it empty.
            If codes IsNot Nothing Then
                idList = String.Join(", ", codes)
                If Len(idList) > 0 Then idList = "Field Pack Quality = (" & idList & ")"
            Else
                idList = String.Empty
            End If

            ' Stored under the parameter name FieldPackQualityId on the dbo.FieldPackQuality
            ' table.
            Me.SetFilter("dbo.FieldPackQuality", "FieldPackQualityId", DbType.Int32, values, "=", idList, "FieldPackQualityId")
        End Sub
        Public Sub SetPickRateIds(values As List(Of Object), codes As List(Of Object))
            Dim idList As String
            ' Pick rate codes are joined with ", " into the "Pick Rate = (...)" description.
            If codes IsNot Nothing Then
                idList = String.Join(", ", codes)
                If Len(idList) > 0 Then idList = "Pick Rate = (" & idList & ")"
            Else
                idList = String.Empty
            End If

            ' The ids filter dbo.PickRate.PickRateId under the parameter name PickRateId.
            Me.SetFilter("dbo.PickRate", "PickRateId", DbType.Int32, values, "=", idList, "PickRateId")
        End Sub
        Public Sub SetPickerGroupIds(values As List(Of Object), codes As List(Of Object))
            Dim idList As String
            ' Produces the same description format for picker groups, for example codes {"G1",
            ' "G2"} give "Picker Group = (G1, G2)".
            If codes IsNot Nothing Then
                idList = String.Join(", ", codes)
                If Len(idList) > 0 Then idList = "Picker Group = (" & idList & ")"
            Else
                idList = String.Empty
            End If

            ' The parameter name PickerGroupId matches the lookup in the PickerGroupIds getter, so
            ' these ids can be read back.
            Me.SetFilter("dbo.PickerGroup", "PickerGroupId", DbType.Int32, values, "=", idList, "PickerGroupId")
        End Sub
        Public Property IncludeIdentifyingTags As Boolean
        Public Property IncludePackIdentifyingTags As Boolean

        ''' <summary>
        ''' Changes the existing parameters in place, and only their properties, so the collections
        ''' are not modified while they are enumerated.
        ''' </summary>
        Public Sub UpdateNormalModeDateParameters()

            ' These are the alias field names that get rewritten; a parameter with any other field
            ' name is left untouched.
            Dim dateFilters As String() = {"PackrunStartDate", "PackrunEndDate", "PackedOnDate", "TipDate"}
            For Each fp As IFilterParameter In Me.FilterParameters
                If dateFilters.Contains(fp.FieldName) Then
                    Select Case fp.FieldName
                        Case "PackrunStartDate"
                            fp.FieldName = "StartDateTime"
                            fp.TableName = "Packrun"
                            ' Replace keeps whatever surrounds the alias inside the parameter
                            ' name, so for example "FromPackrunStartDate" becomes
                            ' "FromStartDateTime".
                            fp.ParameterName = fp.ParameterName.Replace("PackrunStartDate", "StartDateTime")
                        ' Only the field and parameter names change for the end date; the
                        ' parameter keeps its existing table name.
                        Case "PackrunEndDate"
                            fp.FieldName = "EndDateTime"
                            fp.ParameterName = fp.ParameterName.Replace("PackrunEndDate", "EndDateTime")
                        Case "PackedOnDate"
                            ' PackedOnDate becomes the PackDate column, and its table is left as
                            ' it is.
                            fp.FieldName = "PackDate"
                            fp.ParameterName = fp.ParameterName.Replace("PackedOnDate", "PackDate")
                        Case "TipDate"
                            ' TipDate maps to StartDateTime on the second alias Packrun_1, which
                            ' keeps it separate from the packrun start date on Packrun.
                            fp.FieldName = "StartDateTime"
                            fp.TableName = "Packrun_1"
                            fp.ParameterName = fp.ParameterName.Replace("TipDate", "StartDateTime")
                    End Select
                End If
            Next

            ' Dynamic parameters go through the same mapping, so this loop has to stay in step
            ' with the one above.
            For Each dp As IDynamicFilterParameter In Me.DynamicParameters
                If dateFilters.Contains(dp.FieldName) Then
                    Select Case dp.FieldName
                        Case "PackrunStartDate"
                            dp.FieldName = "StartDateTime"
                            dp.TableName = "Packrun"
                            dp.ParameterName = dp.ParameterName.Replace("PackrunStartDate", "StartDateTime")
                        Case "PackrunEndDate"
                            dp.FieldName = "EndDateTime"
                            dp.ParameterName = dp.ParameterName.Replace("PackrunEndDate", "EndDateTime")
                        Case "PackedOnDate"
                            dp.FieldName = "PackDate"
                            dp.ParameterName = dp.ParameterName.Replace("PackedOnDate", "PackDate")
                        Case "TipDate"
                            dp.FieldName = "StartDateTime"
                            dp.TableName = "Packrun_1"
                            dp.ParameterName = dp.ParameterName.Replace("TipDate", "StartDateTime")
                    End Select
                End If
            Next

        End Sub

    End Class

End Class
