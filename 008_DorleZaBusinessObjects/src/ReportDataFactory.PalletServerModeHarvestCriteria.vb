' Stores and reads the filter criteria for a pallet harvest report, one view column at a time,
' using the inherited FilterArguments helpers. Every accessor is keyed by ViewTableName plus a
' column name, so the filter store in the base class is the only state, and any members using the
' same column key read and write the same entry. Each column has a Set method that takes a
' caller-written description and a property that builds its own description from the value. Date
' columns also get range, From/To and dynamic-parameter members. The Id columns get list members
' that can hold several values under one "=" filter.
Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports Torvovia.Core
Imports System.Data.SqlClient
Imports Torvovia.Interfaces
Imports Dapper.Mapper
Imports System.Web
Imports System.Dynamic
Imports Torvovia.CoolstoreMap
Imports Torvovia.CoolstoreMap.Models
Partial Public Class ReportDataFactory
    Implements IReportDataFactory


    Partial Public Class PalletReportServerModeCriteriaArguments
        Inherits FilterArguments



        ''' <summary>
        ''' The operator argument is used only by the setter; the getter reads the stored value for
        ''' the column whatever operator is passed.
        ''' </summary>
        Public Property PickRateCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty is the fallback, so an unset filter and one set to an empty string
                ' look the same to callers.
                Return Me.GetFilterValue(Of String)(ViewTableName, "PickRateCode", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The description is built from the value itself. For example, setting
                ' PickRateCode("<>") to "A1" records "Pick Rate Code <> A1". DbType.AnsiString
                ' sends the parameter as a non-Unicode string.
                Me.SetFilter(ViewTableName, "PickRateCode", DbType.AnsiString, value, arithOperator, "Pick Rate Code " & arithOperator & " " & Convert.ToString(value), "PickRateCode")
            End Set
        End Property

        ''' <summary>
        ''' Use this overload when the shown text should differ from the raw value, such as a name
        ''' for a code. The value goes into the filter and the description only goes into the
        ''' summary text.
        ''' </summary>
        Public Sub SetPickRateDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PickRateDescription", DbType.AnsiString, value, arithOperator, "Pick Rate Description" & arithOperator & " " & description, "PickRateDescription")

        End Sub

        ''' <summary>
        ''' Shares the "PickRateDescription" key with SetPickRateDescription, so either one changes
        ''' the filter this getter reads back.
        ''' </summary>
        Public Property PickRateDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "PickRateDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "PickRateDescription", DbType.AnsiString, value, arithOperator, "Pick Rate Description " & arithOperator & " " & Convert.ToString(value), "PickRateDescription")
            End Set
        End Property

        ''' <summary>
        ''' Like the other Set methods, the caller's description is added after the operator instead
        ''' of being built from the value.
        ''' </summary>
        Public Sub SetPickRatePayrollCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PickRatePayrollCode", DbType.AnsiString, value, arithOperator, "Pick Rate Payroll Code" & arithOperator & " " & description, "PickRatePayrollCode")

        End Sub

        ''' <summary>
        ''' The getter falls back to String.Empty, and the setter turns the value into text with
        ''' Convert.ToString for the description.
        ''' </summary>
        Public Property PickRatePayrollCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "PickRatePayrollCode", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "PickRatePayrollCode", DbType.AnsiString, value, arithOperator, "Pick Rate Payroll Code " & arithOperator & " " & Convert.ToString(value), "PickRatePayrollCode")
            End Set
        End Property

        ''' <summary>
        ''' Decimal column filtered with DbType.Decimal; the description text here is passed in and
        ''' is not derived from the amount.
        ''' </summary>
        Public Sub SetPackrunManualKGs(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PackrunManualKGs", DbType.Decimal, value, arithOperator, "Packrun Manual KGs" & arithOperator & " " & description, "PackrunManualKGs")

        End Sub

        ''' <summary>
        ''' Decimal.Zero is the fallback, so a filter that compares against 0 can't be told apart
        ''' from no filter through this getter.
        ''' </summary>
        Public Property PackrunManualKGs(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(ViewTableName, "PackrunManualKGs", Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                ' Convert.ToString formats the decimal using the current culture, so the
                ' description can show a comma as the decimal separator on some machines.
                Me.SetFilter(ViewTableName, "PackrunManualKGs", DbType.Decimal, value, arithOperator, "Packrun Manual KGs " & arithOperator & " " & Convert.ToString(value), "PackrunManualKGs")
            End Set
        End Property

        ''' <summary>
        ''' Integer column stored as DbType.Int32, with a description supplied by the caller.
        ''' </summary>
        Public Sub SetPackrunManualTippedQty(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PackrunManualTippedQty", DbType.Int32, value, arithOperator, "Packrun Manual Tipped Qty" & arithOperator & " " & description, "PackrunManualTippedQty")

        End Sub

        ''' <summary>
        ''' Reads back 0 when no filter is stored for the column, which is the same result as an
        ''' explicit filter of 0.
        ''' </summary>
        Public Property PackrunManualTippedQty(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "PackrunManualTippedQty", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(ViewTableName, "PackrunManualTippedQty", DbType.Int32, value, arithOperator, "Packrun Manual Tipped Qty " & arithOperator & " " & Convert.ToString(value), "PackrunManualTippedQty")
            End Set
        End Property

        ''' <summary>
        ''' Sets one comparison on the start date; the range members below use separate parameter
        ''' names for each bound.
        ''' </summary>
        Public Sub SetPackrunStartDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PackrunStartDate", DbType.DateTime, value, arithOperator, "Packrun Start Date" & arithOperator & " " & description, "PackrunStartDate")

        End Sub

        ''' <summary>
        ''' Date.MinValue is the fallback here, while the From/To getters fall back to
        ''' Constants.EmptyDateValue. Check for "unset" against whichever one the member you call
        ''' uses.
        ''' </summary>
        Public Property PackrunStartDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(ViewTableName, "PackrunStartDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                ' Convert.ToString of a Date includes the time part, unlike the ToShortDateString
                ' descriptions used by the range members.
                Me.SetFilter(ViewTableName, "PackrunStartDate", DbType.DateTime, value, arithOperator, "Packrun Start Date " & arithOperator & " " & Convert.ToString(value), "PackrunStartDate")
            End Set
        End Property



        ''' <summary>
        ''' True when a dynamic parameter is registered for this column in the base filter store.
        ''' </summary>
        Public Function HasDynamicPackrunStartDate() As Boolean
            Return Me.HasDynamicParameter(ViewTableName, "PackrunStartDate")
        End Function

        ''' <summary>
        ''' Exposes the dynamic parameter's type id; it is empty when there is no dynamic parameter,
        ''' so callers can test it with an empty-string check.
        ''' </summary>
        Public Property PackrunStartDateDynamicParameterTypeID() As String
            Get
                ' The lookup can return Nothing, which the next line handles before the property
                ' is read.
                Dim parameter As DynamicFilterParameter = Me.GetDynamicFilterParameter(ViewTableName, "PackrunStartDate")
                If parameter Is Nothing Then Return String.Empty
                Return parameter.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                ' Registers a dynamic filter of the given type id on the column instead of a fixed
                ' date value.
                Me.SetDynamicFilter(ViewTableName, "PackrunStartDate", DbType.DateTime, value, "PackrunStartDate")
            End Set
        End Property

        ''' <summary>
        ''' Writes both bounds in one call, each with a short-date description ("&gt;=" for
        ''' fromDate, "&lt;=" for toDate). The order of the dates is not checked here.
        ''' </summary>
        Public Sub SetPackrunStartDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange(ViewTableName, "PackrunStartDate", fromDate, toDate, "Packrun Start Date >= " & fromDate.ToShortDateString, "Packrun Start Date <= " & toDate.ToShortDateString)
        End Sub


        ''' <summary>
        ''' Reads the lower bound by passing the parameter name from GetFromParameterName as well as
        ''' the column. This is how it picks out the "&gt;=" entry rather than the plain
        ''' PackrunStartDate one.
        ''' </summary>
        Public Property FromPackrunStartDate() As Date
            Get
                Return Me.GetFilterValue(Of Date)(ViewTableName, "PackrunStartDate", Me.GetFromParameterName("PackrunStartDate"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' Always uses ">=" whatever was set before, and keys the entry by the From
                ' parameter name so it can be read back by the getter above.
                Me.SetFilter(ViewTableName, "PackrunStartDate", DbType.DateTime, value, ">=", "Packrun Start Date >= " & value.ToShortDateString, Me.GetFromParameterName("PackrunStartDate"))
            End Set
        End Property

        ''' <summary>
        ''' Reads the upper bound that ToPackrunStartDate or SetPackrunStartDateDateRange stored
        ''' under the To parameter name.
        ''' </summary>
        Public Property ToPackrunStartDate() As Date
            Get
                Return (Me.GetFilterValue(Of Date)(ViewTableName, "PackrunStartDate", Me.GetToParameterName("PackrunStartDate"), Constants.EmptyDateValue))
            End Get
            Set(ByVal value As Date)
                ' Always uses "<=" and the To parameter name, so it pairs with
                ' FromPackrunStartDate to form an inclusive range.
                Me.SetFilter(ViewTableName, "PackrunStartDate", DbType.DateTime, value, "<=", "Packrun Start Date <= " & value.ToShortDateString, Me.GetToParameterName("PackrunStartDate"))
            End Set
        End Property

        ''' <summary>
        ''' End-date single comparison, stored under the plain "PackrunEndDate" parameter name like
        ''' the property below.
        ''' </summary>
        Public Sub SetPackrunEndDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PackrunEndDate", DbType.DateTime, value, arithOperator, "Packrun End Date" & arithOperator & " " & description, "PackrunEndDate")

        End Sub

        ''' <summary>
        ''' Falls back to Date.MinValue when no filter is stored under the plain parameter name.
        ''' </summary>
        Public Property PackrunEndDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(ViewTableName, "PackrunEndDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                Me.SetFilter(ViewTableName, "PackrunEndDate", DbType.DateTime, value, arithOperator, "Packrun End Date " & arithOperator & " " & Convert.ToString(value), "PackrunEndDate")
            End Set
        End Property



        ''' <summary>
        ''' Reports whether the end-date column is driven by a dynamic parameter instead of a fixed
        ''' value.
        ''' </summary>
        Public Function HasDynamicPackrunEndDate() As Boolean
            Return Me.HasDynamicParameter(ViewTableName, "PackrunEndDate")
        End Function

        ''' <summary>
        ''' Same pattern as the start date: empty string when no dynamic parameter exists, otherwise
        ''' its type id.
        ''' </summary>
        Public Property PackrunEndDateDynamicParameterTypeID() As String
            Get
                Dim parameter As DynamicFilterParameter = Me.GetDynamicFilterParameter(ViewTableName, "PackrunEndDate")
                If parameter Is Nothing Then Return String.Empty
                Return parameter.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                ' The value is a dynamic parameter type id, not a date; the DbType.DateTime tells
                ' the filter how the resolved value is typed.
                Me.SetDynamicFilter(ViewTableName, "PackrunEndDate", DbType.DateTime, value, "PackrunEndDate")
            End Set
        End Property

        ''' <summary>
        ''' Sets both bounds at once; each description uses ToShortDateString, so times of day don't
        ''' show in the summary text.
        ''' </summary>
        Public Sub SetPackrunEndDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange(ViewTableName, "PackrunEndDate", fromDate, toDate, "Packrun End Date >= " & fromDate.ToShortDateString, "Packrun End Date <= " & toDate.ToShortDateString)
        End Sub


        ''' <summary>
        ''' Lower bound of the end-date range, with Constants.EmptyDateValue returned when it is
        ''' unset.
        ''' </summary>
        Public Property FromPackrunEndDate() As Date
            Get
                Return Me.GetFilterValue(Of Date)(ViewTableName, "PackrunEndDate", Me.GetFromParameterName("PackrunEndDate"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                Me.SetFilter(ViewTableName, "PackrunEndDate", DbType.DateTime, value, ">=", "Packrun End Date >= " & value.ToShortDateString, Me.GetFromParameterName("PackrunEndDate"))
            End Set
        End Property

        ''' <summary>
        ''' Upper bound of the end-date range, read through the To parameter name.
        ''' </summary>
        Public Property ToPackrunEndDate() As Date
            Get
                Return (Me.GetFilterValue(Of Date)(ViewTableName, "PackrunEndDate", Me.GetToParameterName("PackrunEndDate"), Constants.EmptyDateValue))
            End Get
            Set(ByVal value As Date)
                Me.SetFilter(ViewTableName, "PackrunEndDate", DbType.DateTime, value, "<=", "Packrun End Date <= " & value.ToShortDateString, Me.GetToParameterName("PackrunEndDate"))
            End Set
        End Property

        ''' <summary>
        ''' The column key is "QCLot", with that capitalisation, so the QcLot property and this
        ''' method must keep the same spelling to reach the same filter.
        ''' </summary>
        Public Sub SetQcLot(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "QCLot", DbType.AnsiString, value, arithOperator, "QCLot" & arithOperator & " " & description, "QCLot")

        End Sub

        ''' <summary>
        ''' String fallback is String.Empty, so an unset QCLot filter reads back as empty.
        ''' </summary>
        Public Property QcLot(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "QCLot", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "QCLot", DbType.AnsiString, value, arithOperator, "QCLot " & arithOperator & " " & Convert.ToString(value), "QCLot")
            End Set
        End Property

        ''' <summary>
        ''' Single marketer id. It shares the "MarketerId" key with MarketerIds and SetMarketerIds,
        ''' so those members see this value too.
        ''' </summary>
        Public Sub SetMarketerId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "MarketerId", DbType.Int32, value, arithOperator, "Marketer" & arithOperator & " " & description, "MarketerId")

        End Sub

        ''' <summary>
        ''' When several ids have been stored through MarketerIds, this typed getter is given the
        ''' whole list; use MarketerIds to read a multi-value filter.
        ''' </summary>
        Public Property MarketerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "MarketerId", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(ViewTableName, "MarketerId", DbType.Int32, value, arithOperator, "Marketer " & arithOperator & " " & Convert.ToString(value), "MarketerId")
            End Set
        End Property


        ''' <summary>
        ''' Gives the marketer filter as a list, whether one id or several were stored.
        ''' </summary>
        Public Property MarketerIds() As List(Of Object)
            Get
                ' Both single-value and list-value marketer filters live under the same
                ' "MarketerId" column key.
                Dim filter As FilterParameter = Me.GetFilterParameter(ViewTableName, "MarketerId")

                ' When no filter exists, an empty list is returned rather than Nothing, so callers
                ' can loop without a null check.
                If filter Is Nothing Then Return New List(Of Object)
                ' A new list is built each time, so adding or removing items on the result does
                ' not change the stored filter.
                Dim returnValues As New List(Of Object)
                ' A stored list is copied item by item. For example, after SetMarketerIds({3, 7},
                ' ...) this returns {3, 7}.
                If TypeOf (filter.FieldValue) Is IList Then
                    For Each itemValue As Object In filter.FieldValue
                        returnValues.Add(itemValue)
                    Next

                Else
                    ' A single value is wrapped: after MarketerId = 5, this returns {5}.
                    returnValues.Add(filter.FieldValue)
                End If

                Return returnValues
            End Get
            Set(ByVal value As List(Of Object))
                ' Stores the whole list as the value with "=" and no description or parameter
                ' name, which uses a different overload of SetFilter than the other setters.
                Me.SetFilter(ViewTableName, "MarketerId", DbType.Int32, value, "=")
            End Set

        End Property


        ''' <summary>
        ''' values hold the ids that are filtered on, and codes hold only the text shown in the
        ''' description; the two lists are not checked against each other.
        ''' </summary>
        Public Sub SetMarketerIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))

            Dim description As String
            ' With codes {"AB", "CD"}, the description becomes "Marketer = (AB, CD)".
            If Not codes Is Nothing Then
                description = String.Join(", ", codes)
                ' An empty codes list joins to "", so the description stays empty instead of
                ' reading "Marketer = ()".
                If Len(description) > 0 Then description = "Marketer = (" & description & ")"
            Else
                ' A null codes list also gives an empty description; the id filter is still set.
                description = String.Empty
            End If

            ' Passes the list as the value with "=", under the "MarketerId" parameter name that
            ' the single-value members use.
            Me.SetFilter(ViewTableName, "MarketerId", DbType.Int32, values, "=", description, "MarketerId")

        End Sub

        ''' <summary>
        ''' Filters on the marketer code text column, a separate column from MarketerId.
        ''' </summary>
        Public Sub SetMarketerCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "MarketerCode", DbType.AnsiString, value, arithOperator, "Marketer Code" & arithOperator & " " & description, "MarketerCode")

        End Sub

        ''' <summary>
        ''' Reads the code filter back, with String.Empty when it is unset.
        ''' </summary>
        Public Property MarketerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "MarketerCode", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "MarketerCode", DbType.AnsiString, value, arithOperator, "Marketer Code " & arithOperator & " " & Convert.ToString(value), "MarketerCode")
            End Set
        End Property

        ''' <summary>
        ''' Caller-described filter on the marketer description text.
        ''' </summary>
        Public Sub SetMarketerDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "MarketerDescription", DbType.AnsiString, value, arithOperator, "Marketer Description" & arithOperator & " " & description, "MarketerDescription")

        End Sub

        ''' <summary>
        ''' The description text for the summary is built from the value itself with
        ''' Convert.ToString.
        ''' </summary>
        Public Property MarketerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "MarketerDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "MarketerDescription", DbType.AnsiString, value, arithOperator, "Marketer Description " & arithOperator & " " & Convert.ToString(value), "MarketerDescription")
            End Set
        End Property

        ''' <summary>
        ''' Filters the creation timestamp with one comparison; the operator defaults to "=".
        ''' </summary>
        Public Sub SetCreatedDateTime(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "CreatedDateTime", DbType.DateTime, value, arithOperator, "Created Date Time" & arithOperator & " " & description, "CreatedDateTime")

        End Sub

        ''' <summary>
        ''' An "=" comparison on a DateTime column matches only the exact stored time, so the range
        ''' members are usually the ones that fit whole days.
        ''' </summary>
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(ViewTableName, "CreatedDateTime", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                Me.SetFilter(ViewTableName, "CreatedDateTime", DbType.DateTime, value, arithOperator, "Created Date Time " & arithOperator & " " & Convert.ToString(value), "CreatedDateTime")
            End Set
        End Property



        ''' <summary>
        ''' True when creation time uses a dynamic parameter instead of a fixed value.
        ''' </summary>
        Public Function HasDynamicCreatedDateTime() As Boolean
            Return Me.HasDynamicParameter(ViewTableName, "CreatedDateTime")
        End Function

        ''' <summary>
        ''' Empty string when no dynamic parameter is registered for CreatedDateTime.
        ''' </summary>
        Public Property CreatedDateTimeDynamicParameterTypeID() As String
            Get
                Dim parameter As DynamicFilterParameter = Me.GetDynamicFilterParameter(ViewTableName, "CreatedDateTime")
                If parameter Is Nothing Then Return String.Empty
                Return parameter.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                Me.SetDynamicFilter(ViewTableName, "CreatedDateTime", DbType.DateTime, value, "CreatedDateTime")
            End Set
        End Property

        ''' <summary>
        ''' Writes the two creation-time bounds in one call, with the descriptions built from short
        ''' dates.
        ''' </summary>
        Public Sub SetCreatedDateTimeDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange(ViewTableName, "CreatedDateTime", fromDate, toDate, "Created Date Time >= " & fromDate.ToShortDateString, "Created Date Time <= " & toDate.ToShortDateString)
        End Sub


        ''' <summary>
        ''' Reads the "&gt;=" bound through the From parameter name; Constants.EmptyDateValue when
        ''' it is unset.
        ''' </summary>
        Public Property FromCreatedDateTime() As Date
            Get
                Return Me.GetFilterValue(Of Date)(ViewTableName, "CreatedDateTime", Me.GetFromParameterName("CreatedDateTime"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                Me.SetFilter(ViewTableName, "CreatedDateTime", DbType.DateTime, value, ">=", "Created Date Time >= " & value.ToShortDateString, Me.GetFromParameterName("CreatedDateTime"))
            End Set
        End Property

        ''' <summary>
        ''' Reads the "&lt;=" bound through the To parameter name.
        ''' </summary>
        Public Property ToCreatedDateTime() As Date
            Get
                Return (Me.GetFilterValue(Of Date)(ViewTableName, "CreatedDateTime", Me.GetToParameterName("CreatedDateTime"), Constants.EmptyDateValue))
            End Get
            Set(ByVal value As Date)
                ' Because the description uses ToShortDateString, a bound with a time of day shows
                ' only its date in the summary.
                Me.SetFilter(ViewTableName, "CreatedDateTime", DbType.DateTime, value, "<=", "Created Date Time <= " & value.ToShortDateString, Me.GetToParameterName("CreatedDateTime"))
            End Set
        End Property

        ''' <summary>
        ''' Single sub-variety id; it shares the "SubVarietyId" key with the list members below.
        ''' </summary>
        Public Sub SetSubVarietyId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "SubVarietyId", DbType.Int32, value, arithOperator, "Sub Variety" & arithOperator & " " & description, "SubVarietyId")

        End Sub

        ''' <summary>
        ''' Falls back to 0 when no sub-variety filter is stored.
        ''' </summary>
        Public Property SubVarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "SubVarietyId", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(ViewTableName, "SubVarietyId", DbType.Int32, value, arithOperator, "Sub Variety " & arithOperator & " " & Convert.ToString(value), "SubVarietyId")
            End Set
        End Property


        ''' <summary>
        ''' Same list handling as MarketerIds: an empty list when unset, a copy of a stored list, or
        ''' one wrapped single value.
        ''' </summary>
        Public Property SubVarietyIds() As List(Of Object)
            Get
                Dim filter As FilterParameter = Me.GetFilterParameter(ViewTableName, "SubVarietyId")

                ' Returning a new empty list means callers can check Count without testing for
                ' Nothing.
                If filter Is Nothing Then Return New List(Of Object)
                Dim returnValues As New List(Of Object)
                If TypeOf (filter.FieldValue) Is IList Then
                    For Each itemValue As Object In filter.FieldValue
                        returnValues.Add(itemValue)
                    Next

                Else
                    returnValues.Add(filter.FieldValue)
                End If

                Return returnValues
            End Get
            Set(ByVal value As List(Of Object))
                ' Stores the list with "=" and no description, so the summary text comes from
                ' elsewhere or is not set.
                Me.SetFilter(ViewTableName, "SubVarietyId", DbType.Int32, value, "=")
            End Set

        End Property


        ''' <summary>
        ''' Builds a "Sub Variety = (...)" description from codes. For example, codes {"X1"} gives
        ''' "Sub Variety = (X1)".
        ''' </summary>
        Public Sub SetSubVarietyIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))

            Dim description As String
            If Not codes Is Nothing Then
                description = String.Join(", ", codes)
                ' The prefix is only added when the joined text is non-empty.
                If Len(description) > 0 Then description = "Sub Variety = (" & description & ")"
            Else
                description = String.Empty
            End If

            Me.SetFilter(ViewTableName, "SubVarietyId", DbType.Int32, values, "=", description, "SubVarietyId")

        End Sub

        ''' <summary>
        ''' The sub-variety group filter only has list members here; there is no single-value
        ''' property for this column.
        ''' </summary>
        Public Property SubVarietyGroupIds() As List(Of Object)
            Get
                ' Reads the "SubVarietyGroupId" entry, which is separate from the "SubVarietyId"
                ' one.
                Dim filter As FilterParameter = Me.GetFilterParameter(ViewTableName, "SubVarietyGroupId")

                If filter Is Nothing Then Return New List(Of Object)
                Dim returnValues As New List(Of Object)
                If TypeOf (filter.FieldValue) Is IList Then
                    For Each itemValue As Object In filter.FieldValue
                        returnValues.Add(itemValue)
                    Next

                Else
                    returnValues.Add(filter.FieldValue)
                End If

                Return returnValues
            End Get
            Set(ByVal value As List(Of Object))
                ' Replaces the group filter with the given list under "=".
                Me.SetFilter(ViewTableName, "SubVarietyGroupId", DbType.Int32, value, "=")
            End Set

        End Property


        ''' <summary>
        ''' Same description rules as SetSubVarietyIds, with the "Sub Variety Group" prefix; null or
        ''' empty codes give an empty description.
        ''' </summary>
        Public Sub SetSubVarietyGroupIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))

            Dim description As String
            If Not codes Is Nothing Then
                description = String.Join(", ", codes)
                ' For example, codes {"G1", "G2"} gives "Sub Variety Group = (G1, G2)".
                If Len(description) > 0 Then description = "Sub Variety Group = (" & description & ")"
            Else
                description = String.Empty
            End If

            Me.SetFilter(ViewTableName, "SubVarietyGroupId", DbType.Int32, values, "=", description, "SubVarietyGroupId")

        End Sub

        ''' <summary>
        ''' Text filter on the sub-variety code column, separate from the id column.
        ''' </summary>
        Public Sub SetSubVarietyCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "SubVarietyCode", DbType.AnsiString, value, arithOperator, "Sub Variety Code" & arithOperator & " " & description, "SubVarietyCode")

        End Sub

        ''' <summary>
        ''' String.Empty is returned when no sub-variety code filter is stored.
        ''' </summary>
        Public Property SubVarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "SubVarietyCode", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "SubVarietyCode", DbType.AnsiString, value, arithOperator, "Sub Variety Code " & arithOperator & " " & Convert.ToString(value), "SubVarietyCode")
            End Set
        End Property

        ''' <summary>
        ''' One comparison on the harvest event date with a caller-written description.
        ''' </summary>
        Public Sub SetHarvestEventDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "HarvestEventDate", DbType.DateTime, value, arithOperator, "Harvest Event Date" & arithOperator & " " & description, "HarvestEventDate")

        End Sub

        ''' <summary>
        ''' Date.MinValue when unset, unlike the From/To getters, which use
        ''' Constants.EmptyDateValue.
        ''' </summary>
        Public Property HarvestEventDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(ViewTableName, "HarvestEventDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                Me.SetFilter(ViewTableName, "HarvestEventDate", DbType.DateTime, value, arithOperator, "Harvest Event Date " & arithOperator & " " & Convert.ToString(value), "HarvestEventDate")
            End Set
        End Property



        ''' <summary>
        ''' True when the harvest event date is driven by a dynamic parameter.
        ''' </summary>
        Public Function HasDynamicHarvestEventDate() As Boolean
            Return Me.HasDynamicParameter(ViewTableName, "HarvestEventDate")
        End Function

        ''' <summary>
        ''' Gives the dynamic parameter type id, or String.Empty when there is none.
        ''' </summary>
        Public Property HarvestEventDateDynamicParameterTypeID() As String
            Get
                Dim parameter As DynamicFilterParameter = Me.GetDynamicFilterParameter(ViewTableName, "HarvestEventDate")
                If parameter Is Nothing Then Return String.Empty
                Return parameter.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                Me.SetDynamicFilter(ViewTableName, "HarvestEventDate", DbType.DateTime, value, "HarvestEventDate")
            End Set
        End Property

        ''' <summary>
        ''' Sets the harvest date range, with both bounds inclusive ("&gt;=" and "&lt;=").
        ''' </summary>
        Public Sub SetHarvestEventDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange(ViewTableName, "HarvestEventDate", fromDate, toDate, "Harvest Event Date >= " & fromDate.ToShortDateString, "Harvest Event Date <= " & toDate.ToShortDateString)
        End Sub


        ''' <summary>
        ''' Lower harvest-date bound, keyed by the From parameter name.
        ''' </summary>
        Public Property FromHarvestEventDate() As Date
            Get
                Return Me.GetFilterValue(Of Date)(ViewTableName, "HarvestEventDate", Me.GetFromParameterName("HarvestEventDate"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                Me.SetFilter(ViewTableName, "HarvestEventDate", DbType.DateTime, value, ">=", "Harvest Event Date >= " & value.ToShortDateString, Me.GetFromParameterName("HarvestEventDate"))
            End Set
        End Property

        ''' <summary>
        ''' Upper harvest-date bound, keyed by the To parameter name.
        ''' </summary>
        Public Property ToHarvestEventDate() As Date
            Get
                Return (Me.GetFilterValue(Of Date)(ViewTableName, "HarvestEventDate", Me.GetToParameterName("HarvestEventDate"), Constants.EmptyDateValue))
            End Get
            Set(ByVal value As Date)
                Me.SetFilter(ViewTableName, "HarvestEventDate", DbType.DateTime, value, "<=", "Harvest Event Date <= " & value.ToShortDateString, Me.GetToParameterName("HarvestEventDate"))
            End Set
        End Property

        ''' <summary>
        ''' Filters the pick start column with one comparison and a caller-written description.
        ''' </summary>
        Public Sub SetPickDateStart(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PickDateStart", DbType.DateTime, value, arithOperator, "Pick Date Start" & arithOperator & " " & description, "PickDateStart")

        End Sub

        ''' <summary>
        ''' Date.MinValue is the fallback when no pick-start filter is stored.
        ''' </summary>
        Public Property PickDateStart(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(ViewTableName, "PickDateStart", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                Me.SetFilter(ViewTableName, "PickDateStart", DbType.DateTime, value, arithOperator, "Pick Date Start " & arithOperator & " " & Convert.ToString(value), "PickDateStart")
            End Set
        End Property



        ''' <summary>
        ''' Reports whether the pick start date is driven by a dynamic parameter.
        ''' </summary>
        Public Function HasDynamicPickDateStart() As Boolean
            Return Me.HasDynamicParameter(ViewTableName, "PickDateStart")
        End Function

        ''' <summary>
        ''' An empty string means no dynamic parameter is set, so any fixed or range filter applies
        ''' instead.
        ''' </summary>
        Public Property PickDateStartDynamicParameterTypeID() As String
            Get
                Dim parameter As DynamicFilterParameter = Me.GetDynamicFilterParameter(ViewTableName, "PickDateStart")
                If parameter Is Nothing Then Return String.Empty
                Return parameter.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                Me.SetDynamicFilter(ViewTableName, "PickDateStart", DbType.DateTime, value, "PickDateStart")
            End Set
        End Property

        ''' <summary>
        ''' Sets both pick-start bounds in one call; fromDate becomes the "&gt;=" bound and toDate
        ''' the "&lt;=" bound.
        ''' </summary>
        Public Sub SetPickDateStartDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange(ViewTableName, "PickDateStart", fromDate, toDate, "Pick Date Start >= " & fromDate.ToShortDateString, "Pick Date Start <= " & toDate.ToShortDateString)
        End Sub


        ''' <summary>
        ''' Reads the "&gt;=" bound, or Constants.EmptyDateValue when it is unset.
        ''' </summary>
        Public Property FromPickDateStart() As Date
            Get
                Return Me.GetFilterValue(Of Date)(ViewTableName, "PickDateStart", Me.GetFromParameterName("PickDateStart"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                Me.SetFilter(ViewTableName, "PickDateStart", DbType.DateTime, value, ">=", "Pick Date Start >= " & value.ToShortDateString, Me.GetFromParameterName("PickDateStart"))
            End Set
        End Property

        ''' <summary>
        ''' Reads the "&lt;=" bound that the setter below or the range method stored.
        ''' </summary>
        Public Property ToPickDateStart() As Date
            Get
                Return (Me.GetFilterValue(Of Date)(ViewTableName, "PickDateStart", Me.GetToParameterName("PickDateStart"), Constants.EmptyDateValue))
            End Get
            Set(ByVal value As Date)
                Me.SetFilter(ViewTableName, "PickDateStart", DbType.DateTime, value, "<=", "Pick Date Start <= " & value.ToShortDateString, Me.GetToParameterName("PickDateStart"))
            End Set
        End Property

        ''' <summary>
        ''' Single comparison on the pick end date; this column has no property, range or dynamic
        ''' members in this class.
        ''' </summary>
        Public Sub SetPickDateEnd(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PickDateEnd", DbType.DateTime, value, arithOperator, "Pick Date End" & arithOperator & " " & description, "PickDateEnd")

        End Sub

    End Class



End Class
