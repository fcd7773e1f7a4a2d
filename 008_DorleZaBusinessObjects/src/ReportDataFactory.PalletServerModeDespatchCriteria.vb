' Holds the pallet despatch report's filter criteria as typed accessors over the filter store that
' PalletReportServerModeCriteriaArguments inherits from FilterArguments, each filter keyed by
' ViewTableName and a view column name. Setters pass a database type, a comparison operator and
' usually a readable caption to SetFilter, SetDateRange or SetDynamicFilter. Getters read back
' through GetFilterValue, GetFilterParameter or GetDynamicFilterParameter, and each supplies a
' fallback for when no filter is stored. The Set... methods take a caller-supplied description for
' the caption, while the matching properties build the caption from the value itself. Single-value
' accessors and ID-list accessors address the same column, so each list getter accepts either a
' stored list or a single stored value.
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class ReportDataFactory
    Implements IReportDataFactory

    Partial Public Class PalletReportServerModeCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Identifier comparator can take values -
        '''             =
        '''             &lt;&gt;
        ''' </summary>
        Public Property AlratraSeason(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns String.Empty when no AlratraSeason filter is stored. The operator
                ' argument is not read by the getter, so AlratraSeason("<>") returns the same
                ' value as AlratraSeason().
                Return GetFilterValue(ViewTableName, "AlratraSeason", String.Empty)
            End Get
            Set(ByVal Value As String)
                ' The operator is placed in the caption as given. For example, AlratraSeason("<>") =
                ' "X" yields the caption "Alratra Season <> X".
                SetFilter(ViewTableName, "AlratraSeason", System.Data.DbType.AnsiString, Value, arithOperator, "Alratra Season " + arithOperator + " " + Convert.ToString(Value), "AlratraSeason")
            End Set
        End Property
        ''' <summary>
        ''' Filters on the numeric ID but captions it with the caller's description, so a report can
        ''' show a readable name while the query uses the key. The PackrunChargeTypeId property puts
        ''' the number itself in the caption instead.
        ''' </summary>
        Public Sub SetPackrunChargeTypeId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PackrunChargeTypeId", System.Data.DbType.Int32, value, arithOperator, "Packrun Charge Type" + arithOperator + " " + description, "PackrunChargeTypeId")
        End Sub
        Public Property PackrunChargeTypeId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' Zero is the fallback when no filter exists, so an unset filter and a filter on
                ' ID 0 read back the same; the operator argument is ignored on read.
                Return GetFilterValue(ViewTableName, "PackrunChargeTypeId", 0)
            End Get
            Set(ByVal Value As Int32)
                ' The caption is built from the number, for example Value 12 with "<>" gives
                ' "Packrun Charge Type <> 12".
                SetFilter(ViewTableName, "PackrunChargeTypeId", System.Data.DbType.Int32, Value, arithOperator, "Packrun Charge Type " + arithOperator + " " + Convert.ToString(Value), "PackrunChargeTypeId")
            End Set
        End Property
        ''' <summary>
        ''' Multi-select view of the PackrunChargeTypeId column, sharing the column with the scalar
        ''' accessors above.
        ''' </summary>
        Public Property PackrunChargeTypeIds As List(Of Object)
            Get
                ' Fetches the whole FilterParameter rather than just its value, so a missing
                ' filter (Nothing) can be told apart from a stored one and the stored value's
                ' shape can be inspected.
                Dim ParameterValue As FilterParameter = GetFilterParameter(ViewTableName, "PackrunChargeTypeId")
                Dim IDs As List(Of Object)
                ' No filter gives an empty list, never Nothing, so callers can loop or check Count
                ' without a null test.
                If ParameterValue Is Nothing Then
                    IDs = New List(Of Object)
                Else
                    Dim CastIDs As New List(Of Object)
                    ' The stored value is a list when it was set through PackrunChargeTypeIds or
                    ' SetPackrunChargeTypeIds, and a single Int32 when it was set through the
                    ' scalar property or SetPackrunChargeTypeId. Both shapes become a list here: a
                    ' stored 7 returns {7}, and a stored {3, 5} returns {3, 5}.
                    If TypeOf ParameterValue.FieldValue Is IList Then
                        ' Copying into a new list means that adding to or removing from the
                        ' returned list leaves the stored filter unchanged; the elements
                        ' themselves are the same objects.
                        For Each CastID In DirectCast(ParameterValue.FieldValue, IList)
                            CastIDs.Add(CastID)
                        Next
                    Else
                        CastIDs.Add(ParameterValue.FieldValue)
                    End If
                    IDs = CastIDs
                End If
                Return IDs
            End Get
            Set(ByVal value As List(Of Object))
                ' Writes the list with a fixed "=" operator and no caption or parameter name;
                ' SetPackrunChargeTypeIds is the route that also sets a caption. The declared
                ' DbType is Int32 while the list is typed as Object.
                SetFilter(ViewTableName, "PackrunChargeTypeId", System.Data.DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' values go into the filter and codes only into the caption, so the two lists are not
        ''' matched element by element and need not have the same length.
        ''' </summary>
        Public Sub SetPackrunChargeTypeIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim caption As String
            If codes IsNot Nothing Then
                ' String.Join uses each element's string form, so codes {"A1", "B2"} give the
                ' caption "Packrun Charge Type = (A1, B2)".
                caption = String.Join(", ", codes)
                ' An empty codes list joins to a zero-length string, so the caption stays empty
                ' rather than becoming "Packrun Charge Type = ()".
                If Len(caption) > 0 Then caption = "Packrun Charge Type = (" + caption + ")"
            Else
                ' Nothing for codes still sets the filter, just without a caption.
                caption = String.Empty
            End If
            ' Unlike the PackrunChargeTypeIds setter, this passes both a caption and the parameter
            ' name along with the values.
            SetFilter(ViewTableName, "PackrunChargeTypeId", System.Data.DbType.Int32, values, "=", caption, "PackrunChargeTypeId")
        End Sub
        ''' <summary>
        ''' Identifier comparator can take values -
        '''             =
        '''             LIKE
        '''             NOT LIKE
        ''' </summary>
        Public Sub SetPackrunChargeTypeDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' For LIKE and NOT LIKE the value is passed on unchanged; this method adds no wildcard
            ' characters, so any pattern must already be in value.
            SetFilter(ViewTableName, "PackrunChargeTypeDescription", System.Data.DbType.AnsiString, value, arithOperator, "Packrun Charge Type Description" + arithOperator + " " + description, "PackrunChargeTypeDescription")
        End Sub
        ''' <summary>
        ''' Identifier comparator can take values -
        '''             =
        '''             LIKE
        '''             NOT LIKE
        ''' </summary>
        Public Property PackrunChargeTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty is the fallback when no description filter exists, whatever
                ' operator is passed.
                Return GetFilterValue(ViewTableName, "PackrunChargeTypeDescription", String.Empty)
            End Get
            Set(ByVal Value As String)
                ' Example: Value "Bin%" with "LIKE" gives the caption "Packrun Charge Type
                ' Description LIKE Bin%".
                SetFilter(ViewTableName, "PackrunChargeTypeDescription", System.Data.DbType.AnsiString, Value, arithOperator, "Packrun Charge Type Description " + arithOperator + " " + Convert.ToString(Value), "PackrunChargeTypeDescription")
            End Set
        End Property
        ''' <summary>
        ''' Every PackrunType ID accessor uses the column key "PackrunTypeID" with a capital D, and
        ''' the getters and setters must use the same spelling to address one filter.
        ''' </summary>
        Public Sub SetPackrunTypeId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PackrunTypeID", System.Data.DbType.Int32, value, arithOperator, "Packrun Type" + arithOperator + " " + description, "PackrunTypeID")
        End Sub
        Public Property PackrunTypeId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' Zero is returned when no filter exists, the same fallback as for an explicit ID
                ' of 0.
                Return GetFilterValue(ViewTableName, "PackrunTypeID", 0)
            End Get
            Set(ByVal Value As Int32)
                SetFilter(ViewTableName, "PackrunTypeID", System.Data.DbType.Int32, Value, arithOperator, "Packrun Type " + arithOperator + " " + Convert.ToString(Value), "PackrunTypeID")
            End Set
        End Property
        ''' <summary>
        ''' Works in the same way as PackrunChargeTypeIds, but on the PackrunTypeID column.
        ''' </summary>
        Public Property PackrunTypeIds As List(Of Object)
            Get
                ' Nothing here means no PackrunTypeID filter at all, which the code below turns
                ' into an empty list.
                Dim ParameterValue As FilterParameter = GetFilterParameter(ViewTableName, "PackrunTypeID")
                Dim IDs As List(Of Object)
                If ParameterValue Is Nothing Then
                    IDs = New List(Of Object)
                Else
                    Dim CastIDs As New List(Of Object)
                    ' A scalar stored by PackrunTypeId comes back as a one-element list, and a
                    ' list stored by SetPackrunTypeIds comes back element by element.
                    If TypeOf ParameterValue.FieldValue Is IList Then
                        For Each CastID In DirectCast(ParameterValue.FieldValue, IList)
                            CastIDs.Add(CastID)
                        Next
                    Else
                        CastIDs.Add(ParameterValue.FieldValue)
                    End If
                    IDs = CastIDs
                End If
                Return IDs
            End Get
            Set(ByVal value As List(Of Object))
                ' No caption is passed, so a list set this way carries no readable description.
                SetFilter(ViewTableName, "PackrunTypeID", System.Data.DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' codes feed only the caption; values are what the filter matches on.
        ''' </summary>
        Public Sub SetPackrunTypeIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim caption As String
            If codes IsNot Nothing Then
                caption = String.Join(", ", codes)
                ' Codes {"Std", "Export"} give the caption "Packrun Type = (Std, Export)"; an
                ' empty join leaves the caption empty.
                If Len(caption) > 0 Then caption = "Packrun Type = (" + caption + ")"
            Else
                caption = String.Empty
            End If
            SetFilter(ViewTableName, "PackrunTypeID", System.Data.DbType.Int32, values, "=", caption, "PackrunTypeID")
        End Sub
        ''' <summary>
        ''' Identifier comparator can take values -
        '''             =
        '''             LIKE
        '''             NOT LIKE
        ''' </summary>
        Public Sub SetPackrunTypeDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The caption uses the caller's description rather than the pattern, so a LIKE filter
            ' can be shown in friendlier words than the raw pattern.
            SetFilter(ViewTableName, "PackrunTypeDescription", System.Data.DbType.AnsiString, value, arithOperator, "Packrun Type Description" + arithOperator + " " + description, "PackrunTypeDescription")
        End Sub
        ''' <summary>
        ''' Identifier comparator can take values -
        '''             =
        '''             LIKE
        '''             NOT LIKE
        ''' </summary>
        Public Property PackrunTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty when no filter is stored; the operator argument is not used on
                ' read.
                Return GetFilterValue(ViewTableName, "PackrunTypeDescription", String.Empty)
            End Get
            Set(ByVal Value As String)
                ' The caption repeats the raw value after the operator, for example "Packrun Type
                ' Description NOT LIKE Exp%".
                SetFilter(ViewTableName, "PackrunTypeDescription", System.Data.DbType.AnsiString, Value, arithOperator, "Packrun Type Description " + arithOperator + " " + Convert.ToString(Value), "PackrunTypeDescription")
            End Set
        End Property
        Public Sub SetAllocatedPackrunId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Stores the packrun ID and captions it with the caller's description instead of the
            ' number.
            SetFilter(ViewTableName, "AllocatedPackrunId", System.Data.DbType.Int32, value, arithOperator, "Allocated Packrun" + arithOperator + " " + description, "AllocatedPackrunId")
        End Sub
        Public Property AllocatedPackrunId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' Zero is the fallback, so a read of 0 does not prove a filter exists;
                ' AllocatedPackrunIds returns an empty list in that case instead.
                Return GetFilterValue(ViewTableName, "AllocatedPackrunId", 0)
            End Get
            Set(ByVal Value As Int32)
                SetFilter(ViewTableName, "AllocatedPackrunId", System.Data.DbType.Int32, Value, arithOperator, "Allocated Packrun " + arithOperator + " " + Convert.ToString(Value), "AllocatedPackrunId")
            End Set
        End Property
        Public Property AllocatedPackrunIds As List(Of Object)
            Get
                ' Reads the raw parameter so that a single stored ID and a stored list can both be
                ' returned as a list.
                Dim ParameterValue As FilterParameter = GetFilterParameter(ViewTableName, "AllocatedPackrunId")
                Dim IDs As List(Of Object)
                If ParameterValue Is Nothing Then
                    IDs = New List(Of Object)
                Else
                    Dim CastIDs As New List(Of Object)
                    ' A lone value, for example 42 from the scalar setter, becomes {42}; an IList
                    ' is copied item by item.
                    If TypeOf ParameterValue.FieldValue Is IList Then
                        For Each CastID In DirectCast(ParameterValue.FieldValue, IList)
                            CastIDs.Add(CastID)
                        Next
                    Else
                        CastIDs.Add(ParameterValue.FieldValue)
                    End If
                    IDs = CastIDs
                End If
                Return IDs
            End Get
            Set(ByVal value As List(Of Object))
                ' Fixed "=" operator with no caption; use SetAllocatedPackrunIds when the report
                ' needs readable codes.
                SetFilter(ViewTableName, "AllocatedPackrunId", System.Data.DbType.Int32, value, "=")
            End Set
        End Property
        Public Sub SetAllocatedPackrunIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim caption As String
            If codes IsNot Nothing Then
                caption = String.Join(", ", codes)
                ' Codes {"P1", "P2"} give "Allocated Packrun = (P1, P2)".
                If Len(caption) > 0 Then caption = "Allocated Packrun = (" + caption + ")"
            Else
                caption = String.Empty
            End If
            SetFilter(ViewTableName, "AllocatedPackrunId", System.Data.DbType.Int32, values, "=", caption, "AllocatedPackrunId")
        End Sub
        ''' <summary>
        ''' Identifier comparator can take values -
        '''             =
        '''             LIKE
        '''             NOT LIKE
        ''' </summary>
        Public Sub SetMarketHolds(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' MarketHolds uses DbType.String, the Unicode string type, where the other text
            ' filters here use DbType.AnsiString; changing it changes the parameter type sent to
            ' the database.
            SetFilter(ViewTableName, "MarketHolds", System.Data.DbType.String, value, arithOperator, "Market Holds" + arithOperator + " " + description, "MarketHolds")
        End Sub
        ''' <summary>
        ''' Identifier comparator can take values -
        '''             =
        '''             LIKE
        '''             NOT LIKE
        ''' </summary>
        Public Property MarketHolds(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty when unset; the operator argument only matters to the setter.
                Return GetFilterValue(ViewTableName, "MarketHolds", String.Empty)
            End Get
            Set(ByVal Value As String)
                ' The caption embeds the raw value, for example "Market Holds LIKE H%".
                SetFilter(ViewTableName, "MarketHolds", System.Data.DbType.String, Value, arithOperator, "Market Holds " + arithOperator + " " + Convert.ToString(Value), "MarketHolds")
            End Set
        End Property
        ''' <summary>
        ''' ID-list access to the DespatchID column, with the same single-or-list handling on read
        ''' as the other ID lists.
        ''' </summary>
        Public Property DespatchIds As List(Of Object)
            Get
                ' The key here is "DespatchID", and SetDespatchIds and the setter below use the
                ' same spelling.
                Dim ParameterValue As FilterParameter = GetFilterParameter(ViewTableName, "DespatchID")
                Dim IDs As List(Of Object)
                If ParameterValue Is Nothing Then
                    IDs = New List(Of Object)
                Else
                    Dim CastIDs As New List(Of Object)
                    ' A single stored value is wrapped in a one-element list, so callers always
                    ' get a list.
                    If TypeOf ParameterValue.FieldValue Is IList Then
                        For Each CastID In DirectCast(ParameterValue.FieldValue, IList)
                            CastIDs.Add(CastID)
                        Next
                    Else
                        CastIDs.Add(ParameterValue.FieldValue)
                    End If
                    IDs = CastIDs
                End If
                Return IDs
            End Get
            Set(ByVal value As List(Of Object))
                ' Writes with "=" and no caption; SetDespatchIds adds a caption from codes.
                SetFilter(ViewTableName, "DespatchID", System.Data.DbType.Int32, value, "=")
            End Set
        End Property
        Public Sub SetDespatchIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim caption As String
            If codes IsNot Nothing Then
                caption = String.Join(", ", codes)
                ' Codes {"D100", "D101"} give "Despatch = (D100, D101)"; Nothing or empty codes
                ' leave the caption empty.
                If Len(caption) > 0 Then caption = "Despatch = (" + caption + ")"
            Else
                caption = String.Empty
            End If
            SetFilter(ViewTableName, "DespatchID", System.Data.DbType.Int32, values, "=", caption, "DespatchID")
        End Sub
        ''' <summary>
        ''' Identifier comparator can take values -
        '''             =
        '''             LIKE
        '''             NOT LIKE
        ''' </summary>
        Public Sub SetAllocatedDespatchRef(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The caption shows the caller's description rather than the reference value itself.
            SetFilter(ViewTableName, "AllocatedDespatchRef", System.Data.DbType.AnsiString, value, arithOperator, "Allocated Despatch Ref" + arithOperator + " " + description, "AllocatedDespatchRef")
        End Sub
        ''' <summary>
        ''' Identifier comparator can take values -
        '''             =
        '''             LIKE
        '''             NOT LIKE
        ''' </summary>
        Public Property AllocatedDespatchRef(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty is returned when no reference filter exists.
                Return GetFilterValue(ViewTableName, "AllocatedDespatchRef", String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(ViewTableName, "AllocatedDespatchRef", System.Data.DbType.AnsiString, Value, arithOperator, "Allocated Despatch Ref " + arithOperator + " " + Convert.ToString(Value), "AllocatedDespatchRef")
            End Set
        End Property
        ''' <summary>
        ''' Identifier comparator can take values -
        '''             =
        '''             LIKE
        '''             NOT LIKE
        ''' </summary>
        Public Sub SetDespatchRef(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Filters on the DespatchRef column as an AnsiString; no wildcards are added for LIKE.
            SetFilter(ViewTableName, "DespatchRef", System.Data.DbType.AnsiString, value, arithOperator, "Despatch Ref" + arithOperator + " " + description, "DespatchRef")
        End Sub
        ''' <summary>
        ''' Identifier comparator can take values -
        '''             =
        '''             LIKE
        '''             NOT LIKE
        ''' </summary>
        Public Property DespatchRef(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty when unset, for any operator argument.
                Return GetFilterValue(ViewTableName, "DespatchRef", String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(ViewTableName, "DespatchRef", System.Data.DbType.AnsiString, Value, arithOperator, "Despatch Ref " + arithOperator + " " + Convert.ToString(Value), "DespatchRef")
            End Set
        End Property
        ''' <summary>
        ''' Identifier comparator can take values -
        '''             =
        '''             LIKE
        '''             NOT LIKE
        ''' </summary>
        Public Sub SetDespatchCustomer(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The caption takes the caller's description, so a customer can be filtered by code
            ' but shown by name.
            SetFilter(ViewTableName, "DespatchCustomer", System.Data.DbType.AnsiString, value, arithOperator, "Despatch Customer" + arithOperator + " " + description, "DespatchCustomer")
        End Sub
        ''' <summary>
        ''' Identifier comparator can take values -
        '''             =
        '''             LIKE
        '''             NOT LIKE
        ''' </summary>
        Public Property DespatchCustomer(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty is the fallback when no customer filter exists.
                Return GetFilterValue(ViewTableName, "DespatchCustomer", String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(ViewTableName, "DespatchCustomer", System.Data.DbType.AnsiString, Value, arithOperator, "Despatch Customer " + arithOperator + " " + Convert.ToString(Value), "DespatchCustomer")
            End Set
        End Property
        Public Sub SetEstimatedArrivalDate(ByVal value As DateTime, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The description replaces the date in the caption, so the caller chooses how the date
            ' is shown.
            SetFilter(ViewTableName, "EstimatedArrivalDate", System.Data.DbType.DateTime, value, arithOperator, "Estimated Arrival Date" + arithOperator + " " + description, "EstimatedArrivalDate")
        End Sub
        Public Property EstimatedArrivalDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' CDate(Nothing) is DateTime.MinValue, the fallback when no filter exists. This
                ' differs from the EmptyDateValue fallback of FromEstimatedArrivalDate and
                ' ToEstimatedArrivalDate, so an "unset" test must compare against the fallback of
                ' the accessor it reads.
                Return GetFilterValue(ViewTableName, "EstimatedArrivalDate", CDate(Nothing))
            End Get
            Set(ByVal Value As DateTime)
                ' Convert.ToString on a DateTime includes the time and follows the current
                ' culture, unlike the range captions, which use ToShortDateString.
                SetFilter(ViewTableName, "EstimatedArrivalDate", System.Data.DbType.DateTime, Value, arithOperator, "Estimated Arrival Date " + arithOperator + " " + Convert.ToString(Value), "EstimatedArrivalDate")
            End Set
        End Property
        Public Function HasDynamicEstimatedArrivalDate() As Boolean
            ' True when EstimatedArrivalDate is held as a dynamic filter, identified by a type ID
            ' string rather than a fixed DateTime. The fixed-date getters do not reflect that
            ' case.
            Return HasDynamicParameter(ViewTableName, "EstimatedArrivalDate")
        End Function
        Public Property EstimatedArrivalDateDynamicParameterTypeID As String
            Get
                ' Reads the dynamic form of the filter; a Nothing result means no dynamic filter
                ' is set.
                Dim ParameterValue As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "EstimatedArrivalDate")
                If ParameterValue Is Nothing Then
                    ' String.Empty is returned when no dynamic filter exists;
                    ' HasDynamicEstimatedArrivalDate is the direct test.
                    Return String.Empty
                Else
                    Return ParameterValue.DynamicParameterTypeID
                End If
            End Get
            Set(ByVal Value As String)
                ' Only the type ID string is stored, with DbType DateTime; no date is computed
                ' here.
                SetDynamicFilter(ViewTableName, "EstimatedArrivalDate", System.Data.DbType.DateTime, Value, "EstimatedArrivalDate")
            End Set
        End Property
        Public Sub SetEstimatedArrivalDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            ' Sets both bounds in one call. ToShortDateString drops the time and follows the
            ' current culture, so the captions show only the day, while the DateTime values passed
            ' on keep any time part.
            SetDateRange(ViewTableName, "EstimatedArrivalDate", fromDate, toDate, "Estimated Arrival Date >= " + fromDate.ToShortDateString, "Estimated Arrival Date <= " + toDate.ToShortDateString)
        End Sub
        Public Property FromEstimatedArrivalDate() As DateTime
            Get
                ' Reads the lower bound under the name from GetFromParameterName, while the To
                ' accessors use GetToParameterName, so the two bounds on one column are separate
                ' parameters. EmptyDateValue is returned when no lower bound is stored.
                Return GetFilterValue(ViewTableName, "EstimatedArrivalDate", MyBase.GetFromParameterName("EstimatedArrivalDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal Value As DateTime)
                ' The operator is fixed at ">=", with a short-date caption; setting only this
                ' bound filters dates on or after Value.
                SetFilter(ViewTableName, "EstimatedArrivalDate", System.Data.DbType.DateTime, Value, ">=", "Estimated Arrival Date >= " + Value.ToShortDateString, MyBase.GetFromParameterName("EstimatedArrivalDate"))
            End Set
        End Property
        Public Property ToEstimatedArrivalDate() As DateTime
            Get
                ' Reads the upper bound under the name from GetToParameterName; EmptyDateValue is
                ' returned when it is unset.
                Return GetFilterValue(ViewTableName, "EstimatedArrivalDate", MyBase.GetToParameterName("EstimatedArrivalDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal Value As DateTime)
                ' The operator is fixed at "<=", so a Value of midnight on a day excludes later
                ' times on that same day if the stored dates carry times.
                SetFilter(ViewTableName, "EstimatedArrivalDate", System.Data.DbType.DateTime, Value, "<=", "Estimated Arrival Date <= " + Value.ToShortDateString, MyBase.GetToParameterName("EstimatedArrivalDate"))
            End Set
        End Property
        Public Sub SetDespatchDate(ByVal value As DateTime, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The caller's description stands in for the date in the caption.
            SetFilter(ViewTableName, "DespatchDate", System.Data.DbType.DateTime, value, arithOperator, "Despatch Date" + arithOperator + " " + description, "DespatchDate")
        End Sub
        Public Property DespatchDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' DateTime.MinValue is the fallback here, not EmptyDateValue as in
                ' FromDespatchDate and ToDespatchDate.
                Return GetFilterValue(ViewTableName, "DespatchDate", CDate(Nothing))
            End Get
            Set(ByVal Value As DateTime)
                ' The caption shows the full DateTime string, time included, in the current
                ' culture.
                SetFilter(ViewTableName, "DespatchDate", System.Data.DbType.DateTime, Value, arithOperator, "Despatch Date " + arithOperator + " " + Convert.ToString(Value), "DespatchDate")
            End Set
        End Property
        Public Function HasDynamicDespatchDate() As Boolean
            ' Check this before reading DespatchDate, because a dynamic filter stores a type ID
            ' rather than a date.
            Return HasDynamicParameter(ViewTableName, "DespatchDate")
        End Function
        Public Property DespatchDateDynamicParameterTypeID As String
            Get
                Dim ParameterValue As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "DespatchDate")
                ' A missing dynamic parameter comes back as String.Empty rather than Nothing.
                If ParameterValue Is Nothing Then
                    Return String.Empty
                Else
                    Return ParameterValue.DynamicParameterTypeID
                End If
            End Get
            Set(ByVal Value As String)
                ' Stores the dynamic type ID for DespatchDate; any fixed value is not touched by
                ' this setter.
                SetDynamicFilter(ViewTableName, "DespatchDate", System.Data.DbType.DateTime, Value, "DespatchDate")
            End Set
        End Property
        Public Sub SetDespatchDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            ' Captions follow the form "Despatch Date >= " plus the short date, one for each
            ' bound.
            SetDateRange(ViewTableName, "DespatchDate", fromDate, toDate, "Despatch Date >= " + fromDate.ToShortDateString, "Despatch Date <= " + toDate.ToShortDateString)
        End Sub
        Public Property FromDespatchDate() As DateTime
            Get
                ' The lower bound is read by its From parameter name; EmptyDateValue is returned
                ' when it is unset.
                Return GetFilterValue(ViewTableName, "DespatchDate", MyBase.GetFromParameterName("DespatchDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal Value As DateTime)
                ' The operator is fixed at ">="; it cannot be changed through this property.
                SetFilter(ViewTableName, "DespatchDate", System.Data.DbType.DateTime, Value, ">=", "Despatch Date >= " + Value.ToShortDateString, MyBase.GetFromParameterName("DespatchDate"))
            End Set
        End Property
        Public Property ToDespatchDate() As DateTime
            Get
                ' The upper bound is read by its To parameter name, separate from the lower bound.
                Return GetFilterValue(ViewTableName, "DespatchDate", MyBase.GetToParameterName("DespatchDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal Value As DateTime)
                ' The operator is fixed at "<="; the caption drops the time part of Value.
                SetFilter(ViewTableName, "DespatchDate", System.Data.DbType.DateTime, Value, "<=", "Despatch Date <= " + Value.ToShortDateString, MyBase.GetToParameterName("DespatchDate"))
            End Set
        End Property
        ''' <summary>
        ''' Identifier comparator can take values -
        '''             =
        '''             LIKE
        '''             NOT LIKE
        ''' </summary>
        Public Sub SetAddressSingleLine(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The value is filtered as an AnsiString and the caption uses the caller's
            ' description.
            SetFilter(ViewTableName, "AddressSingleLine", System.Data.DbType.AnsiString, value, arithOperator, "Address Single Line" + arithOperator + " " + description, "AddressSingleLine")
        End Sub
        ''' <summary>
        ''' Identifier comparator can take values -
        '''             =
        '''             LIKE
        '''             NOT LIKE
        ''' </summary>
        Public Property AddressSingleLine(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty when no single-line address filter exists.
                Return GetFilterValue(ViewTableName, "AddressSingleLine", String.Empty)
            End Get
            Set(ByVal Value As String)
                ' The caption embeds the raw value, for example "Address Single Line LIKE %Road%".
                SetFilter(ViewTableName, "AddressSingleLine", System.Data.DbType.AnsiString, Value, arithOperator, "Address Single Line " + arithOperator + " " + Convert.ToString(Value), "AddressSingleLine")
            End Set
        End Property
        ''' <summary>
        ''' Identifier comparator can take values -
        '''             =
        '''             LIKE
        '''             NOT LIKE
        ''' </summary>
        Public Sub SetFormattedAddress(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Any wildcard characters must be in value, because the method adds none for LIKE or
            ' NOT LIKE.
            SetFilter(ViewTableName, "FormattedAddress", System.Data.DbType.AnsiString, value, arithOperator, "Formatted Address" + arithOperator + " " + description, "FormattedAddress")
        End Sub
        ''' <summary>
        ''' Identifier comparator can take values -
        '''             =
        '''             LIKE
        '''             NOT LIKE
        ''' </summary>
        Public Property FormattedAddress(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty is the fallback for an unset formatted-address filter.
                Return GetFilterValue(ViewTableName, "FormattedAddress", String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(ViewTableName, "FormattedAddress", System.Data.DbType.AnsiString, Value, arithOperator, "Formatted Address " + arithOperator + " " + Convert.ToString(Value), "FormattedAddress")
            End Set
        End Property
        ''' <summary>
        ''' Identifier comparator can take values -
        '''             =
        '''             LIKE
        '''             NOT LIKE
        ''' </summary>
        Public Sub SetCareOf(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The caption is built from the caller's description, not from value.
            SetFilter(ViewTableName, "CareOf", System.Data.DbType.AnsiString, value, arithOperator, "Care Of" + arithOperator + " " + description, "CareOf")
        End Sub
        ''' <summary>
        ''' Identifier comparator can take values -
        '''             =
        '''             LIKE
        '''             NOT LIKE
        ''' </summary>
        Public Property CareOf(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty when unset, whatever operator is passed.
                Return GetFilterValue(ViewTableName, "CareOf", String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(ViewTableName, "CareOf", System.Data.DbType.AnsiString, Value, arithOperator, "Care Of " + arithOperator + " " + Convert.ToString(Value), "CareOf")
            End Set
        End Property
        ''' <summary>
        ''' Identifier comparator can take values -
        '''             =
        '''             LIKE
        '''             NOT LIKE
        ''' </summary>
        Public Sub SetPobox(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Both the column key and the caption label are "POBOX" in capitals, while the members
            ' are named Pobox; the key must stay "POBOX" so that the getter reads what the setters
            ' write.
            SetFilter(ViewTableName, "POBOX", System.Data.DbType.AnsiString, value, arithOperator, "POBOX" + arithOperator + " " + description, "POBOX")
        End Sub
        ''' <summary>
        ''' Identifier comparator can take values -
        '''             =
        '''             LIKE
        '''             NOT LIKE
        ''' </summary>
        Public Property Pobox(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty is returned when no POBOX filter exists.
                Return GetFilterValue(ViewTableName, "POBOX", String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(ViewTableName, "POBOX", System.Data.DbType.AnsiString, Value, arithOperator, "POBOX " + arithOperator + " " + Convert.ToString(Value), "POBOX")
            End Set
        End Property
        ''' <summary>
        ''' Identifier comparator can take values -
        '''             =
        '''             LIKE
        '''             NOT LIKE
        ''' </summary>
        Public Sub SetTransportCompanyCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Filters the transport company by its code column; the readable description goes only
            ' into the caption.
            SetFilter(ViewTableName, "TransportCompanyCode", System.Data.DbType.AnsiString, value, arithOperator, "Transport Company Code" + arithOperator + " " + description, "TransportCompanyCode")
        End Sub
        ''' <summary>
        ''' Identifier comparator can take values -
        '''             =
        '''             LIKE
        '''             NOT LIKE
        ''' </summary>
        Public Property TransportCompanyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty when no code filter exists.
                Return GetFilterValue(ViewTableName, "TransportCompanyCode", String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(ViewTableName, "TransportCompanyCode", System.Data.DbType.AnsiString, Value, arithOperator, "Transport Company Code " + arithOperator + " " + Convert.ToString(Value), "TransportCompanyCode")
            End Set
        End Property
        ''' <summary>
        ''' Identifier comparator can take values -
        '''             =
        '''             LIKE
        '''             NOT LIKE
        ''' </summary>
        Public Sub SetTransportCompanyDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' A separate column from TransportCompanyCode, so setting one does not set the other.
            SetFilter(ViewTableName, "TransportCompanyDescription", System.Data.DbType.AnsiString, value, arithOperator, "Transport Company Description" + arithOperator + " " + description, "TransportCompanyDescription")
        End Sub
        ''' <summary>
        ''' Identifier comparator can take values -
        '''             =
        '''             LIKE
        '''             NOT LIKE
        ''' </summary>
        Public Property TransportCompanyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty is the fallback for an unset description filter.
                Return GetFilterValue(ViewTableName, "TransportCompanyDescription", String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(ViewTableName, "TransportCompanyDescription", System.Data.DbType.AnsiString, Value, arithOperator, "Transport Company Description " + arithOperator + " " + Convert.ToString(Value), "TransportCompanyDescription")
            End Set
        End Property
        Public Sub SetCountryOfOriginId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The caption label is "CountryOfOrigin" without spaces, followed by the operator and
            ' the caller's description.
            SetFilter(ViewTableName, "CountryOfOriginId", System.Data.DbType.Int32, value, arithOperator, "CountryOfOrigin" + arithOperator + " " + description, "CountryOfOriginId")
        End Sub
        Public Property CountryOfOriginId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' Zero is returned when no country filter exists.
                Return GetFilterValue(ViewTableName, "CountryOfOriginId", 0)
            End Get
            Set(ByVal Value As Int32)
                ' The caption shows the numeric ID, for example "CountryOfOrigin = 5".
                SetFilter(ViewTableName, "CountryOfOriginId", System.Data.DbType.Int32, Value, arithOperator, "CountryOfOrigin " + arithOperator + " " + Convert.ToString(Value), "CountryOfOriginId")
            End Set
        End Property
        Public Property CountryOfOriginIds As List(Of Object)
            Get
                ' Looks up the parameter by column name alone, through the GetFilterParameter
                ' overload without ViewTableName, unlike the other list getters here.
                Dim ParameterValue As FilterParameter = GetFilterParameter("CountryOfOriginId")
                Dim IDs As List(Of Object)
                If ParameterValue Is Nothing Then
                    IDs = New List(Of Object)
                Else
                    Dim CastIDs As New List(Of Object)
                    ' As with the other ID lists, a single stored value becomes a one-element list
                    ' and a stored IList is copied.
                    If TypeOf ParameterValue.FieldValue Is IList Then
                        For Each CastID In DirectCast(ParameterValue.FieldValue, IList)
                            CastIDs.Add(CastID)
                        Next
                    Else
                        CastIDs.Add(ParameterValue.FieldValue)
                    End If
                    IDs = CastIDs
                End If
                Return IDs
            End Get
            Set(ByVal value As List(Of Object))
                ' Writes the list with a fixed "=" operator and no caption.
                SetFilter(ViewTableName, "CountryOfOriginId", System.Data.DbType.Int32, value, "=")
            End Set
        End Property
    End Class

End Class
