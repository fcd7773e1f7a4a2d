' Holds the filter criteria for a packrun summary pivot report as typed accessors over the
' inherited filter store. Each member reads or writes one entry keyed by the view table name and a
' column name. Writes go through SetFilter with a DbType, a comparison operator, human-readable
' description text and, mostly, the column name again. The scalar property, the list property and
' the Set...Ids method for a column all use the same key, so they read and write one shared entry.
' The list getters turn whatever was stored, a list or a single value, into a fresh List(Of
' Object). StartDateTime also supports a dynamic parameter and a from/to range stored under
' separate derived keys.
Imports Torvovia.Core

Partial Public Class ReportDataFactory
    Implements IReportDataFactory

    Partial Public Class PackrunSummaryPivotReportCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Reads the VarietyId filter back as a list whatever shape it was stored in. The setter
        ''' writes the list with "=" and no description text, unlike SetVarietyIds.
        ''' </summary>
        Public Property VarietyIds As List(Of Object)
            Get
                ' Looks up the view table name plus the key "VarietyId", which is the same key
                ' SetVarietyIds writes, so a value from either writer is returned here.
                Dim filterParameter As FilterParameter = GetFilterParameter(ViewTableName, "VarietyId")
                ' When no filter is stored, an empty list is returned rather than Nothing, so
                ' callers can check Count or loop without a null test.
                If filterParameter Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim lOList As New List(Of Object)
                ' A stored IList is copied item by item into a new list, so adding to or removing
                ' from the returned list does not change the stored filter value.
                If TypeOf filterParameter.FieldValue Is IList Then
                    For Each item In DirectCast(filterParameter.FieldValue, IList)
                        lOList.Add(item)
                    Next
                Else
                    ' A scalar stored value is wrapped as a one-element list, so a stored 7 reads
                    ' back as {7}.
                    lOList.Add(filterParameter.FieldValue)
                End If
                Return lOList
            End Get
            Set(value As List(Of Object))
                ' No description or trailing column name is passed here, so no "Variety = (...)"
                ' text is attached, unlike SetVarietyIds.
                SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' values carries the ids used for matching and codes carries display text only. The two
        ''' lists are never compared, so their counts and order can differ.
        ''' </summary>
        Public Sub SetVarietyIds(values As List(Of Object), codes As List(Of Object))
            ' This is required due to the Multi-select functionality being compared to a string "Includes Value"
            Dim criteria As String = String.Empty
            If codes IsNot Nothing Then
                ' String.Join uses each code's ToString, so codes {"GS", "HW"} give "GS, HW".
                criteria = String.Join(", ", codes)
                ' A Nothing or empty codes list leaves criteria as an empty string, so no "Variety
                ' = ()" text is built, while the ids are still passed as the filter value.
                If Len(criteria) > 0 Then
                    ' Continuing the example, criteria becomes "Variety = (GS, HW)".
                    criteria = "Variety = (" & criteria & ")"
                End If
            End If
            ' Writes under the same key as the VarietyIds property, so this method and that setter
            ' address one filter entry.
            SetFilter(ViewTableName, "VarietyId", DbType.Int32, values, "=", criteria, "VarietyId")
        End Sub

        ''' <summary>
        ''' The label and operator are joined without a space, so SetGradeId(3, "Class 1", "&gt;")
        ''' stores the text "Grade&gt; Class 1". The description is free text and is not derived
        ''' from value.
        ''' </summary>
        Public Sub SetGradeId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "GradeId", DbType.Int32, value, arithOperator, "Grade" & arithOperator & " " & description, "GradeId")
        End Sub

        ''' <summary>
        ''' This is a parameterized property: the operator argument is used only by the setter, and
        ''' the getter returns the stored value whatever operator is passed.
        ''' </summary>
        Public Property GradeId(Optional arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no GradeId filter exists, so a stored 0 and an unset filter look
                ' the same to callers.
                Return GetFilterValue(Of Integer)(ViewTableName, "GradeId", 0)
            End Get
            Set(value As Integer)
                ' Here the text uses the number itself with spaces around the operator, so
                ' GradeId(">=") = 5 stores "Grade >= 5".
                SetFilter(ViewTableName, "GradeId", DbType.Int32, value, arithOperator, "Grade " & arithOperator & " " & Convert.ToString(value), "GradeId")
            End Set
        End Property

        ''' <summary>
        ''' Same read logic as VarietyIds under the "GradeId" key. A value set through GradeId or
        ''' SetGradeId reads back here as a one-element list.
        ''' </summary>
        Public Property GradeIds As List(Of Object)
            Get
                Dim filterParameter As FilterParameter = GetFilterParameter(ViewTableName, "GradeId")
                If filterParameter Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim lOList As New List(Of Object)
                ' Copying the items keeps the stored IList separate from the list handed to the
                ' caller.
                If TypeOf filterParameter.FieldValue Is IList Then
                    For Each item In DirectCast(filterParameter.FieldValue, IList)
                        lOList.Add(item)
                    Next
                Else
                    lOList.Add(filterParameter.FieldValue)
                End If
                Return lOList
            End Get
            Set(value As List(Of Object))
                ' Stores the list with "=" and no description text, so the Grade criteria text is
                ' empty unless SetGradeIds is used.
                SetFilter(ViewTableName, "GradeId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Built the same way as SetVarietyIds with the label "Grade", so codes {"1", "2"} give
        ''' "Grade = (1, 2)".
        ''' </summary>
        Public Sub SetGradeIds(values As List(Of Object), codes As List(Of Object))
            ' This is required due to the Multi-select functionality being compared to a string "Includes Value"
            Dim criteria As String = String.Empty
            If codes IsNot Nothing Then
                criteria = String.Join(", ", codes)
                ' A Nothing or empty codes list leaves the criteria text empty, but the ids are
                ' still stored.
                If Len(criteria) > 0 Then
                    criteria = "Grade = (" & criteria & ")"
                End If
            End If
            SetFilter(ViewTableName, "GradeId", DbType.Int32, values, "=", criteria, "GradeId")
        End Sub

        ''' <summary>
        ''' Label and operator run together here too, so SetHandlingUnitId(4, "Bin") stores
        ''' "Handling Unit= Bin".
        ''' </summary>
        Public Sub SetHandlingUnitId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, value, arithOperator, "Handling Unit" & arithOperator & " " & description, "HandlingUnitId")
        End Sub

        ''' <summary>
        ''' The getter ignores the operator argument and returns 0 when unset.
        ''' </summary>
        Public Property HandlingUnitId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "HandlingUnitId", 0)
            End Get
            Set(value As Integer)
                ' The setter's text puts spaces around the operator, for example "Handling Unit =
                ' 4".
                SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, value, arithOperator, "Handling Unit " & arithOperator & " " & Convert.ToString(value), "HandlingUnitId")
            End Set
        End Property

        ''' <summary>
        ''' Reads the "HandlingUnitId" entry as a list, wrapping a scalar or copying a stored IList,
        ''' and returns an empty list when unset.
        ''' </summary>
        Public Property HandlingUnitIds As List(Of Object)
            Get
                Dim filterParameter As FilterParameter = GetFilterParameter(ViewTableName, "HandlingUnitId")
                If filterParameter Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim lOList As New List(Of Object)
                If TypeOf filterParameter.FieldValue Is IList Then
                    For Each item In DirectCast(filterParameter.FieldValue, IList)
                        lOList.Add(item)
                    Next
                Else
                    lOList.Add(filterParameter.FieldValue)
                End If
                Return lOList
            End Get
            Set(value As List(Of Object))
                ' Writes a list with "=" and no description text.
                SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' The codes are joined into "Handling Unit = (...)". The ids in values drive the filter,
        ''' and the text is only attached when codes joins to something non-empty.
        ''' </summary>
        Public Sub SetHandlingUnitIds(values As List(Of Object), codes As List(Of Object))
            ' This is required due to the Multi-select functionality being compared to a string "Includes Value"
            Dim criteria As String = String.Empty
            If codes IsNot Nothing Then
                criteria = String.Join(", ", codes)
                If Len(criteria) > 0 Then
                    criteria = "Handling Unit = (" & criteria & ")"
                End If
            End If
            SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, values, "=", criteria, "HandlingUnitId")
        End Sub

        ''' <summary>
        ''' Pack type is an Int32 filter; the text reads "Pack Type" followed directly by the
        ''' operator and then the description.
        ''' </summary>
        Public Sub SetPackTypeId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackTypeId", DbType.Int32, value, arithOperator, "Pack Type" & arithOperator & " " & description, "PackTypeId")
        End Sub

        ''' <summary>
        ''' Returns 0 when unset; the operator is read only by the setter.
        ''' </summary>
        Public Property PackTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "PackTypeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "PackTypeId", DbType.Int32, value, arithOperator, "Pack Type " & arithOperator & " " & Convert.ToString(value), "PackTypeId")
            End Set
        End Property

        ''' <summary>
        ''' Gives the same list view of the "PackTypeId" entry as the other list getters.
        ''' </summary>
        Public Property PackTypeIds As List(Of Object)
            Get
                Dim filterParameter As FilterParameter = GetFilterParameter(ViewTableName, "PackTypeId")
                If filterParameter Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim lOList As New List(Of Object)
                If TypeOf filterParameter.FieldValue Is IList Then
                    For Each item In DirectCast(filterParameter.FieldValue, IList)
                        lOList.Add(item)
                    Next
                Else
                    lOList.Add(filterParameter.FieldValue)
                End If
                Return lOList
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "PackTypeId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Produces "Pack Type = (...)" from the codes. The values and codes lists are not checked
        ''' against each other.
        ''' </summary>
        Public Sub SetPackTypeIds(values As List(Of Object), codes As List(Of Object))
            ' This is required due to the Multi-select functionality being compared to a string "Includes Value"
            Dim criteria As String = String.Empty
            If codes IsNot Nothing Then
                criteria = String.Join(", ", codes)
                If Len(criteria) > 0 Then
                    criteria = "Pack Type = (" & criteria & ")"
                End If
            End If
            SetFilter(ViewTableName, "PackTypeId", DbType.Int32, values, "=", criteria, "PackTypeId")
        End Sub

        ''' <summary>
        ''' The key is spelled "ProductGroupID" in every ProductGroup member, so any new member for
        ''' this column must use that exact spelling to reach the same entry.
        ''' </summary>
        Public Sub SetProductGroupId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductGroupID", DbType.Int32, value, arithOperator, "Product Group" & arithOperator & " " & description, "ProductGroupID")
        End Sub

        ''' <summary>
        ''' Returns 0 when no ProductGroupID filter is stored.
        ''' </summary>
        Public Property ProductGroupId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "ProductGroupID", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "ProductGroupID", DbType.Int32, value, arithOperator, "Product Group " & arithOperator & " " & Convert.ToString(value), "ProductGroupID")
            End Set
        End Property

        ''' <summary>
        ''' Gives the same list view of the "ProductGroupID" entry, with an empty list when unset.
        ''' </summary>
        Public Property ProductGroupIds As List(Of Object)
            Get
                Dim filterParameter As FilterParameter = GetFilterParameter(ViewTableName, "ProductGroupID")
                If filterParameter Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim lOList As New List(Of Object)
                If TypeOf filterParameter.FieldValue Is IList Then
                    For Each item In DirectCast(filterParameter.FieldValue, IList)
                        lOList.Add(item)
                    Next
                Else
                    lOList.Add(filterParameter.FieldValue)
                End If
                Return lOList
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "ProductGroupID", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Builds "Product Group = (...)" from the codes and stores the ids under "ProductGroupID".
        ''' </summary>
        Public Sub SetProductGroupIds(values As List(Of Object), codes As List(Of Object))
            ' This is required due to the Multi-select functionality being compared to a string "Includes Value"
            Dim criteria As String = String.Empty
            If codes IsNot Nothing Then
                criteria = String.Join(", ", codes)
                If Len(criteria) > 0 Then
                    criteria = "Product Group = (" & criteria & ")"
                End If
            End If
            SetFilter(ViewTableName, "ProductGroupID", DbType.Int32, values, "=", criteria, "ProductGroupID")
        End Sub

        ''' <summary>
        ''' Packrun is an Int32 filter; SetPackrun(12, "Run 12") stores the text "Packrun= Run 12".
        ''' </summary>
        Public Sub SetPackrun(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "Packrun", DbType.Int32, value, arithOperator, "Packrun" & arithOperator & " " & description, "Packrun")
        End Sub

        ''' <summary>
        ''' The getter ignores the operator and returns 0 when unset.
        ''' </summary>
        Public Property Packrun(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "Packrun", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "Packrun", DbType.Int32, value, arithOperator, "Packrun " & arithOperator & " " & Convert.ToString(value), "Packrun")
            End Set
        End Property

        ''' <summary>
        ''' PackrunCode is a DbType.String filter. The operator is passed through exactly as given.
        ''' </summary>
        Public Sub SetPackrunCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackrunCode", DbType.String, value, arithOperator, "Packrun Code" & arithOperator & " " & description, "PackrunCode")
        End Sub

        Public Property PackrunCode(Optional arithOperator As String = "=") As String
            Get
                ' Returns String.Empty when unset, so an empty code and a missing filter look the
                ' same to callers.
                Return GetFilterValue(Of String)(ViewTableName, "PackrunCode", String.Empty)
            End Get
            Set(value As String)
                ' A Nothing value becomes an empty string in the & concatenation, giving the text
                ' "Packrun Code = " with nothing after it.
                SetFilter(ViewTableName, "PackrunCode", DbType.String, value, arithOperator, "Packrun Code " & arithOperator & " " & Convert.ToString(value), "PackrunCode")
            End Set
        End Property

        ''' <summary>
        ''' Stores a string filter on the packrun type description column with the description text
        ''' appended after the operator.
        ''' </summary>
        Public Sub SetPackrunTypeDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackrunTypeDescription", DbType.String, value, arithOperator, "Packrun Type Description" & arithOperator & " " & description, "PackrunTypeDescription")
        End Sub

        ''' <summary>
        ''' Returns String.Empty when no filter is stored.
        ''' </summary>
        Public Property PackrunTypeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackrunTypeDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PackrunTypeDescription", DbType.String, value, arithOperator, "Packrun Type Description " & arithOperator & " " & Convert.ToString(value), "PackrunTypeDescription")
            End Set
        End Property

        ''' <summary>
        ''' Sets a single-value DateTime filter under the plain "StartDateTime" key, which is
        ''' separate from the from/to range keys below.
        ''' </summary>
        Public Sub SetStartDateTime(value As Date, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "StartDateTime", DbType.DateTime, value, arithOperator, "Start Date Time" & arithOperator & " " & description, "StartDateTime")
        End Sub

        ''' <summary>
        ''' The unset default is Date.MinValue, while FromStartDateTime and ToStartDateTime use
        ''' EmptyDateValue. Callers must test against the matching value for each.
        ''' </summary>
        Public Property StartDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "StartDateTime", Date.MinValue)
            End Get
            Set(value As Date)
                ' Convert.ToString on a Date formats with the current culture and keeps the time
                ' part, unlike the range text, which uses ToShortDateString.
                SetFilter(ViewTableName, "StartDateTime", DbType.DateTime, value, arithOperator, "Start Date Time " & arithOperator & " " & Convert.ToString(value), "StartDateTime")
            End Set
        End Property

        ''' <summary>
        ''' Reports whether a dynamic filter is stored for StartDateTime, as decided by the base
        ''' class's HasDynamicParameter.
        ''' </summary>
        Public Function HasDynamicStartDateTime() As Boolean
            Return HasDynamicParameter(ViewTableName, "StartDateTime")
        End Function

        ''' <summary>
        ''' Gets or sets the dynamic parameter type id for StartDateTime; the getter returns an
        ''' empty string when no dynamic filter exists.
        ''' </summary>
        Public Property StartDateTimeDynamicParameterTypeID As String
            Get
                Dim dynamicFilterParameter As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "StartDateTime")
                If dynamicFilterParameter Is Nothing Then
                    Return String.Empty
                End If
                Return dynamicFilterParameter.DynamicParameterTypeID
            End Get
            Set(value As String)
                ' Registers the dynamic filter as DbType.DateTime with the given type id string
                ' passed unchanged.
                SetDynamicFilter(ViewTableName, "StartDateTime", DbType.DateTime, value, "StartDateTime")
            End Set
        End Property

        ''' <summary>
        ''' Sets both ends of the range in one call. The description texts show only the date part
        ''' through ToShortDateString, though the full Date values, time included, are passed to
        ''' SetDateRange.
        ''' </summary>
        Public Sub SetStartDateTimeDateRange(fromDate As Date, toDate As Date)
            SetDateRange(ViewTableName, "StartDateTime", fromDate, toDate, "Start Date Time >= " & fromDate.ToShortDateString, "Start Date Time <= " & toDate.ToShortDateString)
        End Sub

        Public Property FromStartDateTime As Date
            Get
                ' The lower bound is stored under a key derived by GetFromParameterName, so it is
                ' separate from the single StartDateTime filter. It returns EmptyDateValue when
                ' unset.
                Return GetFilterValue(Of Date)(ViewTableName, GetFromParameterName("StartDateTime"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                ' Uses a fixed ">=" operator and passes no trailing column name, unlike the other
                ' single-value setters.
                SetFilter(ViewTableName, GetFromParameterName("StartDateTime"), DbType.DateTime, value, ">=", "Start Date Time >= " & value.ToShortDateString)
            End Set
        End Property

        Public Property ToStartDateTime As Date
            Get
                ' The upper bound lives under the key from GetToParameterName and returns
                ' EmptyDateValue when unset.
                Return GetFilterValue(Of Date)(ViewTableName, GetToParameterName("StartDateTime"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                ' Uses a fixed "<=" operator; the text shows only the short date.
                SetFilter(ViewTableName, GetToParameterName("StartDateTime"), DbType.DateTime, value, "<=", "Start Date Time <= " & value.ToShortDateString)
            End Set
        End Property

        ''' <summary>
        ''' Batch code is a string filter; the description text reads "Batch Code" followed directly
        ''' by the operator.
        ''' </summary>
        Public Sub SetBatchCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "BatchCode", DbType.String, value, arithOperator, "Batch Code" & arithOperator & " " & description, "BatchCode")
        End Sub

        ''' <summary>
        ''' Returns String.Empty when no batch code filter is stored.
        ''' </summary>
        Public Property BatchCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "BatchCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "BatchCode", DbType.String, value, arithOperator, "Batch Code " & arithOperator & " " & Convert.ToString(value), "BatchCode")
            End Set
        End Property

        ''' <summary>
        ''' Planting code is a string filter with caller-supplied description text.
        ''' </summary>
        Public Sub SetPlantingCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PlantingCode", DbType.String, value, arithOperator, "Planting Code" & arithOperator & " " & description, "PlantingCode")
        End Sub

        ''' <summary>
        ''' The getter ignores the operator and falls back to String.Empty.
        ''' </summary>
        Public Property PlantingCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PlantingCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PlantingCode", DbType.String, value, arithOperator, "Planting Code " & arithOperator & " " & Convert.ToString(value), "PlantingCode")
            End Set
        End Property

        ''' <summary>
        ''' Supplier module code is stored as DbType.String under "SupplierModuleCode".
        ''' </summary>
        Public Sub SetSupplierModuleCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierModuleCode", DbType.String, value, arithOperator, "Supplier Module Code" & arithOperator & " " & description, "SupplierModuleCode")
        End Sub

        ''' <summary>
        ''' Returns String.Empty when unset; the setter's text uses the value itself.
        ''' </summary>
        Public Property SupplierModuleCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "SupplierModuleCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "SupplierModuleCode", DbType.String, value, arithOperator, "Supplier Module Code " & arithOperator & " " & Convert.ToString(value), "SupplierModuleCode")
            End Set
        End Property

        ''' <summary>
        ''' Supplier module description is a string filter with free description text.
        ''' </summary>
        Public Sub SetSupplierModuleDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierModuleDescription", DbType.String, value, arithOperator, "Supplier Module Description" & arithOperator & " " & description, "SupplierModuleDescription")
        End Sub

        Public Property SupplierModuleDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "SupplierModuleDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "SupplierModuleDescription", DbType.String, value, arithOperator, "Supplier Module Description " & arithOperator & " " & Convert.ToString(value), "SupplierModuleDescription")
            End Set
        End Property

        ''' <summary>
        ''' Supplier code is a string filter; any operator string is passed to SetFilter as given.
        ''' </summary>
        Public Sub SetSupplierCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierCode", DbType.String, value, arithOperator, "Supplier Code" & arithOperator & " " & description, "SupplierCode")
        End Sub

        ''' <summary>
        ''' Returns String.Empty when no supplier code filter exists.
        ''' </summary>
        Public Property SupplierCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "SupplierCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "SupplierCode", DbType.String, value, arithOperator, "Supplier Code " & arithOperator & " " & Convert.ToString(value), "SupplierCode")
            End Set
        End Property

        ''' <summary>
        ''' Supplier description is a string filter under "SupplierDescription".
        ''' </summary>
        Public Sub SetSupplierDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierDescription", DbType.String, value, arithOperator, "Supplier Description" & arithOperator & " " & description, "SupplierDescription")
        End Sub

        Public Property SupplierDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "SupplierDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "SupplierDescription", DbType.String, value, arithOperator, "Supplier Description " & arithOperator & " " & Convert.ToString(value), "SupplierDescription")
            End Set
        End Property

        ''' <summary>
        ''' Payment run number is an Int32 filter, so the getter below defaults to 0 rather than an
        ''' empty string.
        ''' </summary>
        Public Sub SetPaymentRunNumber(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PaymentRunNumber", DbType.Int32, value, arithOperator, "Payment Run Number" & arithOperator & " " & description, "PaymentRunNumber")
        End Sub

        ''' <summary>
        ''' Returns 0 when unset; the setter text is, for example, "Payment Run Number = 3".
        ''' </summary>
        Public Property PaymentRunNumber(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "PaymentRunNumber", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "PaymentRunNumber", DbType.Int32, value, arithOperator, "Payment Run Number " & arithOperator & " " & Convert.ToString(value), "PaymentRunNumber")
            End Set
        End Property

        ''' <summary>
        ''' Packrun charge type description is a string filter with caller-supplied description
        ''' text.
        ''' </summary>
        Public Sub SetPackrunChargeTypeDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackrunChargeTypeDescription", DbType.String, value, arithOperator, "Packrun Charge Type Description" & arithOperator & " " & description, "PackrunChargeTypeDescription")
        End Sub

        Public Property PackrunChargeTypeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackrunChargeTypeDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PackrunChargeTypeDescription", DbType.String, value, arithOperator, "Packrun Charge Type Description " & arithOperator & " " & Convert.ToString(value), "PackrunChargeTypeDescription")
            End Set
        End Property

        ''' <summary>
        ''' Product code is a string filter under "ProductCode", which is a separate key from
        ''' ProductGroupID.
        ''' </summary>
        Public Sub SetProductCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductCode", DbType.String, value, arithOperator, "Product Code" & arithOperator & " " & description, "ProductCode")
        End Sub

        ''' <summary>
        ''' Returns String.Empty when no product code filter is stored.
        ''' </summary>
        Public Property ProductCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProductCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "ProductCode", DbType.String, value, arithOperator, "Product Code " & arithOperator & " " & Convert.ToString(value), "ProductCode")
            End Set
        End Property

        ''' <summary>
        ''' Product description is a string filter; the label and operator run together in the text.
        ''' </summary>
        Public Sub SetProductDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductDescription", DbType.String, value, arithOperator, "Product Description" & arithOperator & " " & description, "ProductDescription")
        End Sub

        Public Property ProductDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProductDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "ProductDescription", DbType.String, value, arithOperator, "Product Description " & arithOperator & " " & Convert.ToString(value), "ProductDescription")
            End Set
        End Property

        ''' <summary>
        ''' Product size code is stored as DbType.String under "ProductSizeCode".
        ''' </summary>
        Public Sub SetProductSizeCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductSizeCode", DbType.String, value, arithOperator, "Product Size Code" & arithOperator & " " & description, "ProductSizeCode")
        End Sub

        Public Property ProductSizeCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProductSizeCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "ProductSizeCode", DbType.String, value, arithOperator, "Product Size Code " & arithOperator & " " & Convert.ToString(value), "ProductSizeCode")
            End Set
        End Property

        ''' <summary>
        ''' Product size description is a string filter with free description text.
        ''' </summary>
        Public Sub SetProductSizeDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductSizeDescription", DbType.String, value, arithOperator, "Product Size Description" & arithOperator & " " & description, "ProductSizeDescription")
        End Sub

        Public Property ProductSizeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProductSizeDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "ProductSizeDescription", DbType.String, value, arithOperator, "Product Size Description " & arithOperator & " " & Convert.ToString(value), "ProductSizeDescription")
            End Set
        End Property

        ''' <summary>
        ''' Produce code is a string filter under "ProduceCode", which is distinct from the
        ''' "ProductCode" key above.
        ''' </summary>
        Public Sub SetProduceCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProduceCode", DbType.String, value, arithOperator, "Produce Code" & arithOperator & " " & description, "ProduceCode")
        End Sub

        ''' <summary>
        ''' Returns String.Empty when unset; the operator argument is read only by the setter.
        ''' </summary>
        Public Property ProduceCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProduceCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "ProduceCode", DbType.String, value, arithOperator, "Produce Code " & arithOperator & " " & Convert.ToString(value), "ProduceCode")
            End Set
        End Property

        ''' <summary>
        ''' Produce description is the last string filter. Like the others, its key and its trailing
        ''' column name are the same string.
        ''' </summary>
        Public Sub SetProduceDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProduceDescription", DbType.String, value, arithOperator, "Produce Description" & arithOperator & " " & description, "ProduceDescription")
        End Sub

        ''' <summary>
        ''' Returns String.Empty when no produce description filter is stored.
        ''' </summary>
        Public Property ProduceDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProduceDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "ProduceDescription", DbType.String, value, arithOperator, "Produce Description " & arithOperator & " " & Convert.ToString(value), "ProduceDescription")
            End Set
        End Property

    End Class

End Class
