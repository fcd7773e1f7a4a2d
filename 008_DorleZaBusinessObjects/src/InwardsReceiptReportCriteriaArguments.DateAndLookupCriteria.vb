' Turns report filter choices for the inwards receipt view into filter parameters, each keyed by
' ViewTableName plus a field name. Values are stored through the FilterArguments base calls
' SetFilter, SetDateRange and SetDynamicFilter, and read back with GetFilterValue,
' GetFilterParameter and GetDynamicFilterParameter. Most fields follow one pattern: a Set method
' that takes caller-supplied display text and an optional operator, plus a property whose setter
' builds that text from the value. Date fields add a dynamic-parameter check, a type-ID property
' and a from/to range kept under parameter names from GetFromParameterName and GetToParameterName.
' Pick rate and season IDs can also hold a list of values, and pick rate, transport company and
' season expose combo lookup tables built from mSysArgs.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Collections.Generic
Partial Public Class ReportDataFactory

    Partial Public Class InwardsReceiptReportCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' True when the base reports a dynamic parameter for OrderDate on ViewTableName. The same
        ''' literal field name is repeated in the type-ID property and the range members below, so
        ''' renaming the column means changing every one of these strings together.
        ''' </summary>
        Public Function HasDynamicOrderDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "OrderDate")
        End Function

        ''' <summary>
        ''' Reads and writes the dynamic parameter type for OrderDate. The getter returns
        ''' String.Empty, not Nothing, when no dynamic parameter object is found, so callers can
        ''' compare against an empty string without a null check.
        ''' </summary>
        Public Property OrderDateDynamicParameterTypeID() As String
            Get
                Dim parameter = GetDynamicFilterParameter(ViewTableName, "OrderDate")
                If parameter Is Nothing Then
                    Return String.Empty
                End If

                Return parameter.DynamicParameterTypeID
            End Get
            Set
                ' The value written is the type ID itself, passed with DbType.DateTime and
                ' parameter name OrderDate. That is the bare field name, not the from/to names
                ' used by FromOrderDate and ToOrderDate.
                SetDynamicFilter(ViewTableName, "OrderDate", DbType.DateTime, Value, "OrderDate")
            End Set
        End Property

        ''' <summary>
        ''' Sets both bounds in one base call, each with its own text. For example, fromDate gives
        ''' "Order Date &gt;= " followed by its short date string, whose format follows the current
        ''' culture.
        ''' </summary>
        Public Sub SetOrderDateDateRange(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(ViewTableName, "OrderDate", fromDate, toDate, "Order Date >= " & fromDate.ToShortDateString, "Order Date <= " & toDate.ToShortDateString)
        End Sub

        ''' <summary>
        ''' Lower bound of the OrderDate range. It is stored under the name from
        ''' GetFromParameterName rather than the bare field name used by the dynamic setter.
        ''' </summary>
        Public Property FromOrderDate() As DateTime
            Get
                ' Falls back to Constants.EmptyDateValue when no lower bound is stored, so callers
                ' should test for "unset" against that constant.
                Return GetFilterValue(Of DateTime)(ViewTableName, "OrderDate", GetFromParameterName("OrderDate"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(ViewTableName, "OrderDate", DbType.DateTime, value, ">=", "Order Date >= " & value.ToShortDateString, GetFromParameterName("OrderDate"))
            End Set
        End Property

        ''' <summary>
        ''' Upper bound of the OrderDate range, under the GetToParameterName name and compared with
        ''' "&lt;=". The full DateTime value is passed, while the description shows only the short
        ''' date.
        ''' </summary>
        Public Property ToOrderDate() As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ViewTableName, "OrderDate", GetToParameterName("OrderDate"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(ViewTableName, "OrderDate", DbType.DateTime, value, "<=", "Order Date <= " & value.ToShortDateString, GetToParameterName("OrderDate"))
            End Set
        End Property


        ''' <summary>
        ''' Single-value DespatchDate filter where the caller supplies both the display text and the
        ''' operator. arithOperator defaults to "=" and is passed straight through to SetFilter
        ''' without checking.
        ''' </summary>
        Public Sub SetDespatchDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, arithOperator, "Despatch Date" & arithOperator & " " & description, "DespatchDate")
        End Sub

        ''' <summary>
        ''' Uses field and parameter name DespatchDate, the same as SetDespatchDate and the dynamic
        ''' setter below. The setter builds its text with Convert.ToString, so unlike the range
        ''' members the description includes the time part as well as the date.
        ''' </summary>
        Public Property DespatchDate(Optional arithOperator As String = "=") As DateTime
            Get
                ' Passes Nothing as the last argument, where string fields pass String.Empty. No
                ' parameter name is given, unlike the From/To getters.
                Return GetFilterValue(Of DateTime)(ViewTableName, "DespatchDate", Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, arithOperator, "Despatch Date " & arithOperator & " " & Convert.ToString(value), "DespatchDate")
            End Set
        End Property

        ''' <summary>
        ''' Checks for a dynamic DespatchDate parameter. It pairs with
        ''' DespatchDateDynamicParameterTypeID below, which returns String.Empty when no dynamic
        ''' parameter object is found.
        ''' </summary>
        Public Function HasDynamicDespatchDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "DespatchDate")
        End Function

        ''' <summary>
        ''' Same shape as OrderDateDynamicParameterTypeID: empty string when absent. The setter
        ''' stores the type ID under parameter name DespatchDate with DbType.DateTime.
        ''' </summary>
        Public Property DespatchDateDynamicParameterTypeID() As String
            Get
                Dim parameter = GetDynamicFilterParameter(ViewTableName, "DespatchDate")
                If parameter Is Nothing Then
                    Return String.Empty
                End If

                Return parameter.DynamicParameterTypeID
            End Get
            Set
                SetDynamicFilter(ViewTableName, "DespatchDate", DbType.DateTime, Value, "DespatchDate")
            End Set
        End Property

        ''' <summary>
        ''' Sets both DespatchDate bounds at once. The From/To properties below set the same bounds
        ''' one at a time, using the from/to parameter names.
        ''' </summary>
        Public Sub SetDespatchDateDateRange(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(ViewTableName, "DespatchDate", fromDate, toDate, "Despatch Date >= " & fromDate.ToShortDateString, "Despatch Date <= " & toDate.ToShortDateString)
        End Sub

        ''' <summary>
        ''' Lower DespatchDate bound compared with "&gt;="; reads back Constants.EmptyDateValue when
        ''' unset.
        ''' </summary>
        Public Property FromDespatchDate() As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ViewTableName, "DespatchDate", GetFromParameterName("DespatchDate"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, ">=", "Despatch Date >= " & value.ToShortDateString, GetFromParameterName("DespatchDate"))
            End Set
        End Property

        ''' <summary>
        ''' Upper DespatchDate bound compared with "&lt;=". The description shows only the short
        ''' date even though the full DateTime is passed.
        ''' </summary>
        Public Property ToDespatchDate() As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ViewTableName, "DespatchDate", GetToParameterName("DespatchDate"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, "<=", "Despatch Date <= " & value.ToShortDateString, GetToParameterName("DespatchDate"))
            End Set
        End Property


        ''' <summary>
        ''' Integer filter on PickRateId with caller-supplied text. This single-value path and the
        ''' list path in SetPickRateIds both write field and parameter name PickRateId.
        ''' </summary>
        Public Sub SetPickRateId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PickRateId", DbType.Int32, value, arithOperator, "Pick Rate" & arithOperator & " " & description, "PickRateId")
        End Sub

        ''' <summary>
        ''' Single pick rate ID. The setter text is "Pick Rate " plus the operator and the number,
        ''' so value 12 with the default operator gives "Pick Rate = 12".
        ''' </summary>
        Public Property PickRateId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "PickRateId", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "PickRateId", DbType.Int32, value, arithOperator, "Pick Rate " & arithOperator & " " & Convert.ToString(value), "PickRateId")
            End Set
        End Property

        ''' <summary>
        ''' Lookup rows for a pick rate combo control. Returns Nothing when mSysArgs is not set.
        ''' Otherwise each read constructs a new PickRate and calls FetchListForComboControl again,
        ''' because nothing is cached here.
        ''' </summary>
        Public ReadOnly Property PickRate_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If

                Dim arguments As New PickRate(mSysArgs)

                Return arguments.FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Multi-select view of the PickRateId filter. The getter always builds a new list, so
        ''' editing the returned list changes nothing until it is assigned back.
        ''' </summary>
        Public Property PickRateIds() As List(Of Object)
            Get
                Dim parameter As FilterParameter = GetFilterParameter(ViewTableName, "PickRateId")

                ' With no stored parameter the result is an empty list rather than Nothing, so
                ' callers can iterate it directly.
                If parameter Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim result = New List(Of Object)

                    ' A stored IList is copied element by element. Any other value, such as a
                    ' single Integer set through PickRateId, becomes a one-item list. A FieldValue
                    ' of Nothing fails the TypeOf test and yields a list holding one Nothing.
                    If TypeOf parameter.FieldValue Is System.Collections.IList Then
                        Dim fieldValues As System.Collections.IList = parameter.FieldValue

                        For Each obj As Object In fieldValues
                            result.Add(obj)
                        Next
                    Else
                        result.Add(parameter.FieldValue)
                    End If

                    Return result
                End If
            End Get
            Set(ByVal Value As List(Of Object))
                ' Stores the whole list as one value with "=" through the shorter SetFilter form,
                ' with no description and no parameter name. Use SetPickRateIds to set the display
                ' text as well.
                SetFilter(ViewTableName, "PickRateId", DbType.Int32, Value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Sets the PickRateId list together with display text built from codes. The codes only
        ''' feed the description; only values is passed as the filter value.
        ''' </summary>
        Public Sub SetPickRateIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim description As String

            ' Example: codes A and B join to "A, B" and become "Pick Rate = (A, B)". An empty
            ' codes list joins to an empty string, which is left unwrapped. Nothing for codes also
            ' gives an empty description.
            If codes IsNot Nothing Then
                description = String.Join(", ", codes)

                If Len(description) > 0 Then
                    description = "Pick Rate = (" & description & ")"
                End If
            Else
                description = String.Empty
            End If

            ' Unlike the PickRateIds setter, this call passes the description and the parameter
            ' name PickRateId.
            SetFilter(ViewTableName, "PickRateId", DbType.Int32, values, "=", description, "PickRateId")
        End Sub


        ''' <summary>
        ''' String filter on PickRateCode. The caller's description is appended as-is after the
        ''' field label and operator.
        ''' </summary>
        Public Sub SetPickRateCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PickRateCode", DbType.String, value, arithOperator, "Pick Rate Code" & arithOperator & " " & description, "PickRateCode")
        End Sub

        ''' <summary>
        ''' The getter falls back to String.Empty when unset. With the setter, value X and "=" give
        ''' the text "Pick Rate Code = X".
        ''' </summary>
        Public Property PickRateCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PickRateCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "PickRateCode", DbType.String, value, arithOperator, "Pick Rate Code " & arithOperator & " " & Convert.ToString(value), "PickRateCode")
            End Set
        End Property

        ''' <summary>
        ''' Same string pattern as PickRateCode, here for the pick rate description column. The
        ''' description argument is display text only, separate from the value being filtered.
        ''' </summary>
        Public Sub SetPickRateDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PickRateDescription", DbType.String, value, arithOperator, "Pick Rate Description" & arithOperator & " " & description, "PickRateDescription")
        End Sub

        Public Property PickRateDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PickRateDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "PickRateDescription", DbType.String, value, arithOperator, "Pick Rate Description " & arithOperator & " " & Convert.ToString(value), "PickRateDescription")
            End Set
        End Property

        ''' <summary>
        ''' Same string pattern for PickRatePayrollCode. The parameter name equals the field name,
        ''' so this method and the property both write the same parameter.
        ''' </summary>
        Public Sub SetPickRatePayrollCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PickRatePayrollCode", DbType.String, value, arithOperator, "Pick Rate Payroll Code" & arithOperator & " " & description, "PickRatePayrollCode")
        End Sub

        Public Property PickRatePayrollCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PickRatePayrollCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "PickRatePayrollCode", DbType.String, value, arithOperator, "Pick Rate Payroll Code " & arithOperator & " " & Convert.ToString(value), "PickRatePayrollCode")
            End Set
        End Property

        ''' <summary>
        ''' VarietyCode string filter. Because String.Empty is the getter's fallback, an empty
        ''' result alone does not show whether a filter exists.
        ''' </summary>
        Public Sub SetVarietyCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "VarietyCode", DbType.String, value, arithOperator, "Variety Code" & arithOperator & " " & description, "VarietyCode")
        End Sub

        Public Property VarietyCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "VarietyCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "VarietyCode", DbType.String, value, arithOperator, "Variety Code " & arithOperator & " " & Convert.ToString(value), "VarietyCode")
            End Set
        End Property

        ''' <summary>
        ''' Integer TransportCompanyId filter with caller text. The property below writes the same
        ''' field and parameter name, with text built from the number instead.
        ''' </summary>
        Public Sub SetTransportCompanyId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "TransportCompanyId", DbType.Int32, value, arithOperator, "Transport Company" & arithOperator & " " & description, "TransportCompanyId")
        End Sub

        Public Property TransportCompanyId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "TransportCompanyId", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "TransportCompanyId", DbType.Int32, value, arithOperator, "Transport Company " & arithOperator & " " & Convert.ToString(value), "TransportCompanyId")
            End Set
        End Property

        ''' <summary>
        ''' Same as PickRate_DataSource but for TransportCompany: Nothing without mSysArgs,
        ''' otherwise a fresh FetchListForComboControl call on every read.
        ''' </summary>
        Public ReadOnly Property TransportCompany_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If

                Dim arguments As New TransportCompany(mSysArgs)

                Return arguments.FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' TransportCompanyDescription string filter, following the same Set-method and property
        ''' pattern as the code fields.
        ''' </summary>
        Public Sub SetTransportCompanyDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "TransportCompanyDescription", DbType.String, value, arithOperator, "Transport Company Description" & arithOperator & " " & description, "TransportCompanyDescription")
        End Sub

        Public Property TransportCompanyDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "TransportCompanyDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "TransportCompanyDescription", DbType.String, value, arithOperator, "Transport Company Description " & arithOperator & " " & Convert.ToString(value), "TransportCompanyDescription")
            End Set
        End Property

        ''' <summary>
        ''' TransportCompanyCode string filter; the getter falls back to String.Empty.
        ''' </summary>
        Public Sub SetTransportCompanyCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "TransportCompanyCode", DbType.String, value, arithOperator, "Transport Company Code" & arithOperator & " " & description, "TransportCompanyCode")
        End Sub

        Public Property TransportCompanyCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "TransportCompanyCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "TransportCompanyCode", DbType.String, value, arithOperator, "Transport Company Code " & arithOperator & " " & Convert.ToString(value), "TransportCompanyCode")
            End Set
        End Property


        ''' <summary>
        ''' HarvestEventDate has the full date set of members: single value, dynamic parameter and
        ''' from/to range, all on the same field name.
        ''' </summary>
        Public Sub SetHarvestEventDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "HarvestEventDate", DbType.DateTime, value, arithOperator, "Harvest Event Date" & arithOperator & " " & description, "HarvestEventDate")
        End Sub

        ''' <summary>
        ''' Single-value form. The setter description uses Convert.ToString, so it carries the time
        ''' as well as the date.
        ''' </summary>
        Public Property HarvestEventDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ViewTableName, "HarvestEventDate", Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(ViewTableName, "HarvestEventDate", DbType.DateTime, value, arithOperator, "Harvest Event Date " & arithOperator & " " & Convert.ToString(value), "HarvestEventDate")
            End Set
        End Property

        ''' <summary>
        ''' Checks for a dynamic HarvestEventDate parameter, the kind written by the type-ID
        ''' property below.
        ''' </summary>
        Public Function HasDynamicHarvestEventDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "HarvestEventDate")
        End Function

        ''' <summary>
        ''' Empty string when no dynamic parameter object exists. The setter passes the type ID
        ''' under parameter name HarvestEventDate with DbType.DateTime.
        ''' </summary>
        Public Property HarvestEventDateDynamicParameterTypeID() As String
            Get
                Dim parameter = GetDynamicFilterParameter(ViewTableName, "HarvestEventDate")
                If parameter Is Nothing Then
                    Return String.Empty
                End If

                Return parameter.DynamicParameterTypeID
            End Get
            Set
                SetDynamicFilter(ViewTableName, "HarvestEventDate", DbType.DateTime, Value, "HarvestEventDate")
            End Set
        End Property

        ''' <summary>
        ''' Both HarvestEventDate bounds in one call, with separate "&gt;=" and "&lt;=" description
        ''' texts built from short dates.
        ''' </summary>
        Public Sub SetHarvestEventDateDateRange(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(ViewTableName, "HarvestEventDate", fromDate, toDate, "Harvest Event Date >= " & fromDate.ToShortDateString, "Harvest Event Date <= " & toDate.ToShortDateString)
        End Sub

        ''' <summary>
        ''' Lower bound under the from-parameter name; reads back Constants.EmptyDateValue when
        ''' unset.
        ''' </summary>
        Public Property FromHarvestEventDate() As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ViewTableName, "HarvestEventDate", GetFromParameterName("HarvestEventDate"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(ViewTableName, "HarvestEventDate", DbType.DateTime, value, ">=", "Harvest Event Date >= " & value.ToShortDateString, GetFromParameterName("HarvestEventDate"))
            End Set
        End Property

        ''' <summary>
        ''' Upper bound under the to-parameter name, compared with "&lt;="; reads back
        ''' Constants.EmptyDateValue when unset.
        ''' </summary>
        Public Property ToHarvestEventDate() As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ViewTableName, "HarvestEventDate", GetToParameterName("HarvestEventDate"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(ViewTableName, "HarvestEventDate", DbType.DateTime, value, "<=", "Harvest Event Date <= " & value.ToShortDateString, GetToParameterName("HarvestEventDate"))
            End Set
        End Property


        ''' <summary>
        ''' PickDateStart repeats the HarvestEventDate pattern; only the field name and label text
        ''' differ.
        ''' </summary>
        Public Sub SetPickDateStart(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PickDateStart", DbType.DateTime, value, arithOperator, "Pick Date Start" & arithOperator & " " & description, "PickDateStart")
        End Sub

        Public Property PickDateStart(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ViewTableName, "PickDateStart", Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(ViewTableName, "PickDateStart", DbType.DateTime, value, arithOperator, "Pick Date Start " & arithOperator & " " & Convert.ToString(value), "PickDateStart")
            End Set
        End Property

        ''' <summary>
        ''' Dynamic check for PickDateStart, the kind set through
        ''' PickDateStartDynamicParameterTypeID.
        ''' </summary>
        Public Function HasDynamicPickDateStart() As Boolean
            Return HasDynamicParameter(ViewTableName, "PickDateStart")
        End Function

        ''' <summary>
        ''' Type ID of the dynamic PickDateStart parameter, or String.Empty when none is found.
        ''' </summary>
        Public Property PickDateStartDynamicParameterTypeID() As String
            Get
                Dim parameter = GetDynamicFilterParameter(ViewTableName, "PickDateStart")
                If parameter Is Nothing Then
                    Return String.Empty
                End If

                Return parameter.DynamicParameterTypeID
            End Get
            Set
                SetDynamicFilter(ViewTableName, "PickDateStart", DbType.DateTime, Value, "PickDateStart")
            End Set
        End Property

        ''' <summary>
        ''' Sets both PickDateStart bounds; each description shows the short date only.
        ''' </summary>
        Public Sub SetPickDateStartDateRange(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(ViewTableName, "PickDateStart", fromDate, toDate, "Pick Date Start >= " & fromDate.ToShortDateString, "Pick Date Start <= " & toDate.ToShortDateString)
        End Sub

        ''' <summary>
        ''' Lower PickDateStart bound with "&gt;="; reads back Constants.EmptyDateValue when unset.
        ''' </summary>
        Public Property FromPickDateStart() As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ViewTableName, "PickDateStart", GetFromParameterName("PickDateStart"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(ViewTableName, "PickDateStart", DbType.DateTime, value, ">=", "Pick Date Start >= " & value.ToShortDateString, GetFromParameterName("PickDateStart"))
            End Set
        End Property

        ''' <summary>
        ''' Upper PickDateStart bound with "&lt;="; reads back Constants.EmptyDateValue when unset.
        ''' </summary>
        Public Property ToPickDateStart() As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ViewTableName, "PickDateStart", GetToParameterName("PickDateStart"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(ViewTableName, "PickDateStart", DbType.DateTime, value, "<=", "Pick Date Start <= " & value.ToShortDateString, GetToParameterName("PickDateStart"))
            End Set
        End Property


        ''' <summary>
        ''' PickDateEnd repeats the same date pattern for the end of the pick period, under its own
        ''' field name.
        ''' </summary>
        Public Sub SetPickDateEnd(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PickDateEnd", DbType.DateTime, value, arithOperator, "Pick Date End" & arithOperator & " " & description, "PickDateEnd")
        End Sub

        Public Property PickDateEnd(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ViewTableName, "PickDateEnd", Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(ViewTableName, "PickDateEnd", DbType.DateTime, value, arithOperator, "Pick Date End " & arithOperator & " " & Convert.ToString(value), "PickDateEnd")
            End Set
        End Property

        ''' <summary>
        ''' Dynamic check for PickDateEnd.
        ''' </summary>
        Public Function HasDynamicPickDateEnd() As Boolean
            Return HasDynamicParameter(ViewTableName, "PickDateEnd")
        End Function

        ''' <summary>
        ''' Type ID of the dynamic PickDateEnd parameter, or String.Empty when none is found. The
        ''' setter writes it under parameter name PickDateEnd.
        ''' </summary>
        Public Property PickDateEndDynamicParameterTypeID() As String
            Get
                Dim parameter = GetDynamicFilterParameter(ViewTableName, "PickDateEnd")
                If parameter Is Nothing Then
                    Return String.Empty
                End If

                Return parameter.DynamicParameterTypeID
            End Get
            Set
                SetDynamicFilter(ViewTableName, "PickDateEnd", DbType.DateTime, Value, "PickDateEnd")
            End Set
        End Property

        ''' <summary>
        ''' Sets both PickDateEnd bounds in one base call.
        ''' </summary>
        Public Sub SetPickDateEndDateRange(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(ViewTableName, "PickDateEnd", fromDate, toDate, "Pick Date End >= " & fromDate.ToShortDateString, "Pick Date End <= " & toDate.ToShortDateString)
        End Sub

        ''' <summary>
        ''' Lower PickDateEnd bound; Constants.EmptyDateValue when unset.
        ''' </summary>
        Public Property FromPickDateEnd() As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ViewTableName, "PickDateEnd", GetFromParameterName("PickDateEnd"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(ViewTableName, "PickDateEnd", DbType.DateTime, value, ">=", "Pick Date End >= " & value.ToShortDateString, GetFromParameterName("PickDateEnd"))
            End Set
        End Property

        ''' <summary>
        ''' Upper PickDateEnd bound compared with "&lt;="; Constants.EmptyDateValue when unset.
        ''' </summary>
        Public Property ToPickDateEnd() As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ViewTableName, "PickDateEnd", GetToParameterName("PickDateEnd"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(ViewTableName, "PickDateEnd", DbType.DateTime, value, "<=", "Pick Date End <= " & value.ToShortDateString, GetToParameterName("PickDateEnd"))
            End Set
        End Property


        ''' <summary>
        ''' HarvestEventCode is typed Int32 here, unlike the string code fields, so both the value
        ''' and the getter fallback are integers.
        ''' </summary>
        Public Sub SetHarvestEventCode(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "HarvestEventCode", DbType.Int32, value, arithOperator, "Harvest Event Code" & arithOperator & " " & description, "HarvestEventCode")
        End Sub

        Public Property HarvestEventCode(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "HarvestEventCode", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "HarvestEventCode", DbType.Int32, value, arithOperator, "Harvest Event Code " & arithOperator & " " & Convert.ToString(value), "HarvestEventCode")
            End Set
        End Property

        ''' <summary>
        ''' SeasonCode string filter with a String.Empty fallback.
        ''' </summary>
        Public Sub SetSeasonCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "SeasonCode", DbType.String, value, arithOperator, "Season Code" & arithOperator & " " & description, "SeasonCode")
        End Sub

        Public Property SeasonCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "SeasonCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "SeasonCode", DbType.String, value, arithOperator, "Season Code " & arithOperator & " " & Convert.ToString(value), "SeasonCode")
            End Set
        End Property

        ''' <summary>
        ''' Single SeasonId with caller text. SetSeasonIds and SeasonIds write the same field and
        ''' parameter name with a list instead.
        ''' </summary>
        Public Sub SetSeasonId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "SeasonId", DbType.Int32, value, arithOperator, "Season" & arithOperator & " " & description, "SeasonId")
        End Sub

        Public Property SeasonId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "SeasonId", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "SeasonId", DbType.Int32, value, arithOperator, "Season " & arithOperator & " " & Convert.ToString(value), "SeasonId")
            End Set
        End Property

        ''' <summary>
        ''' Season lookup table for combo controls: Nothing without mSysArgs, and refetched through
        ''' a new Season object on every read.
        ''' </summary>
        Public ReadOnly Property Season_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If

                Dim arguments As New Season(mSysArgs)

                Return arguments.FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Same list handling as PickRateIds: a new list on each read, empty when unset, IList
        ''' values copied, and any other value wrapped as one item.
        ''' </summary>
        Public Property SeasonIds() As List(Of Object)
            Get
                Dim parameter As FilterParameter = GetFilterParameter(ViewTableName, "SeasonId")

                If parameter Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim result = New List(Of Object)

                    If TypeOf parameter.FieldValue Is System.Collections.IList Then
                        Dim fieldValues As System.Collections.IList = parameter.FieldValue

                        For Each obj As Object In fieldValues
                            result.Add(obj)
                        Next
                    Else
                        result.Add(parameter.FieldValue)
                    End If

                    Return result
                End If
            End Get
            Set(ByVal Value As List(Of Object))
                ' Stores the list with "=" but with no description or parameter name.
                SetFilter(ViewTableName, "SeasonId", DbType.Int32, Value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Builds "Season = (A, B)" from codes A and B. Empty or Nothing codes leave the
        ''' description empty, and only values is filtered on.
        ''' </summary>
        Public Sub SetSeasonIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim description As String

            If codes IsNot Nothing Then
                description = String.Join(", ", codes)

                If Len(description) > 0 Then
                    description = "Season = (" & description & ")"
                End If
            Else
                description = String.Empty
            End If

            SetFilter(ViewTableName, "SeasonId", DbType.Int32, values, "=", description, "SeasonId")
        End Sub

        ''' <summary>
        ''' Decimal TransportCost filter. The operator lets callers compare against a cost, for
        ''' example "&gt;=" with their own display text.
        ''' </summary>
        Public Sub SetTransportCost(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "TransportCost", DbType.Decimal, value, arithOperator, "Transport Cost" & arithOperator & " " & description, "TransportCost")
        End Sub

        ''' <summary>
        ''' The getter passes Nothing as its fallback, the same way the other numeric fields do.
        ''' </summary>
        Public Property TransportCost(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, "TransportCost", Nothing)
            End Get
            Set(ByVal value As Decimal)
                ' Convert.ToString uses the current culture, so the decimal separator in the text
                ' follows it; 12.5 may show as "12,5".
                SetFilter(ViewTableName, "TransportCost", DbType.Decimal, value, arithOperator, "Transport Cost " & arithOperator & " " & Convert.ToString(value), "TransportCost")
            End Set
        End Property

        ''' <summary>
        ''' Voyage string filter, following the usual Set-method and property pattern.
        ''' </summary>
        Public Sub SetVoyage(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "Voyage", DbType.String, value, arithOperator, "Voyage" & arithOperator & " " & description, "Voyage")
        End Sub

        Public Property Voyage(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "Voyage", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "Voyage", DbType.String, value, arithOperator, "Voyage " & arithOperator & " " & Convert.ToString(value), "Voyage")
            End Set
        End Property

        ''' <summary>
        ''' Sets the booking reference filter with a description.
        ''' </summary>
        Public Sub SetBookingRefNo(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The caller's description follows the label and operator. The property setter below
            ' builds the text from the value instead.
            SetFilter(ViewTableName, "BookingRefNo", DbType.String, value, arithOperator, "Booking Ref No" & arithOperator & " " & description, "BookingRefNo")
        End Sub

        ''' <summary>
        ''' The getter falls back to String.Empty when no booking reference filter is stored.
        ''' </summary>
        Public Property BookingRefNo(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "BookingRefNo", String.Empty)
            End Get
            Set(ByVal value As String)
                ' Both operands are String, so + concatenates here just as & does. Value R1 with
                ' "=" gives "Booking Ref No = R1".
                SetFilter(ViewTableName, "BookingRefNo", DbType.String, value, arithOperator, "Booking Ref No " & arithOperator & " " + Convert.ToString(value), "BookingRefNo")
            End Set
        End Property


    End Class


End Class
