Imports System
Imports System.Globalization
''' <summary>
''' This Class provides methods to store/represent
''' Dates and Times using the ISO-8601-Date-Standard.
''' </summary>
Public Class ISODate
    ''' <summary>
    ''' Implicit Format for String-creation
    ''' </summary>
    Public Const ISODATE_STRING_FORMAT As String = "{0}{1}{2}"

    ''' <summary>
    ''' Implicit Format for String-creation (Date + Time)
    ''' </summary>
    Public Const ISODATETIME_STRING_FORMAT As String = "{0}{1}{2} {3}:{4}:{5}"

    Private m_Year As Integer
    Private m_Week As Integer
    Private m_Day As Integer

    Private m_Hour As Integer
    Private m_Minute As Integer
    Private m_Second As Integer


    ''' <summary>
    ''' Returns an instance of this CLass, 
    ''' properly setup to represent the current Date and Time.
    ''' </summary>
    Public Sub New()
        m_Year = ToISOYear(System.DateTime.Today)
        m_Week = ToISOWeek(System.DateTime.Today, False)
        m_Day = ToISODay(System.DateTime.Today)

        m_Hour = Now.Hour
        m_Minute = Now.Minute
        m_Second = Now.Second
    End Sub

    ''' <summary>
    ''' Returns an instance of this CLass, 
    ''' properly setup using the given year, week and day.
    ''' </summary>
    ''' <param name="year">The year represented by this instance.</param>
    ''' <param name="week">The week represented by this instance.</param>
    ''' <param name="day">The day of the week represented by this instance.</param>
    Public Sub New(ByVal year As Integer, ByVal week As Integer, ByVal day As Integer)
        m_Year = year
        m_Week = week
        m_Day = day
        m_Hour = 0
        m_Minute = 0
        m_Second = 0
    End Sub

    ''' <summary>
    ''' Returns an instance of this CLass, 
    ''' properly setup using the given DateTime.
    ''' </summary>
    ''' <param name="normalDate">The System.DateTime to use 
    ''' when setting up this instance.</param>
    Public Sub New(ByVal normalDate As DateTime)
        Me.m_Year = normalDate.Year
        Me.m_Week = ToISOWeek(normalDate, False)
        Me.m_Day = ToISODay(normalDate)
        Me.m_Hour = normalDate.Hour
        Me.m_Minute = normalDate.Minute
        Me.m_Second = normalDate.Second

        If ((Me.m_Week >= 52) And (normalDate.Day <= 3)) Then
            ' In case the Date is January 1, 2 or 3,
            ' but the Week is the last of the previous Year.
            Me.m_Year = (Me.m_Year - 1)
        ElseIf ((Me.m_Week = 1) AndAlso (normalDate.Day >= 29)) Then
            ' In case the Date is December 29, 30 or 31,
            ' but the Week is the first of the new Year.
            Me.m_Year = (Me.m_Year + 1)
        End If
    End Sub

    ''' <summary>
    ''' Returns an instance of this CLass, 
    ''' properly setup using the given String.
    ''' </summary>
    ''' <param name="isoDateValue">The ISO-Date-String to use
    ''' when setting up this instance.</param>
    Public Sub New(ByVal isoDateValue As String)
        If IsIsoDate(isoDateValue) Then
            m_Year = CInt(isoDateValue.Substring(0, 4))
            m_Week = CInt(isoDateValue.Substring(4, 2))
            m_Day = CInt(isoDateValue.Substring(6, 1))
        Else
            Throw New InvalidCastException(isoDateValue + " is an invalid ISO Date string")
        End If
    End Sub

    ''' <summary>
    ''' The year represented by this ISODate.
    ''' </summary>
    Public Property Year() As Integer
        Get
            Return m_Year
        End Get
        Set(ByVal value As Integer)
            m_Year = value
        End Set
    End Property

    ''' <summary>
    ''' The Week represented by this ISODate.
    ''' </summary>
    Public Property Week() As Integer
        Get
            Return m_Week
        End Get
        Set(ByVal value As Integer)
            m_Week = value
        End Set
    End Property

    ''' <summary>
    ''' The last 3 digits of this ISODAte converted to text, 
    ''' First 2 represent the Week of the year, and the last
    ''' is the day of the week
    ''' </summary>
    Public Property WeekAndDayPart() As String
        Get
            Return Me.Week.ToString("00") & Me.Day.ToString
        End Get
        Set(ByVal value As String)

            If String.IsNullOrEmpty(value) OrElse Not IsNumeric(value) OrElse value.Length <> 3 Then
                Me.Week = 0
                Me.Day = 0
            Else
                Me.Week = CInt(value.Substring(0, 2))
                Me.Day = CInt(value.Substring(2))
            End If

        End Set

    End Property

    ''' <summary>
    ''' The day represented by this ISODate.
    ''' </summary>
    Public Property Day() As Integer
        Get
            Return m_Day
        End Get
        Set(ByVal value As Integer)
            If (value < 0) OrElse (value > 7) Then
                ' Ignoring invalid Values.
            Else
                m_Day = value
            End If
        End Set
    End Property

    Public Property Hour() As Integer
        Get
            Return Me.m_Hour
        End Get
        Set(ByVal Value As Integer)
            Me.m_Hour = Value
        End Set
    End Property

    Public Property Minute() As Integer
        Get
            Return Me.m_Minute
        End Get
        Set(ByVal Value As Integer)
            Me.m_Minute = Value
        End Set
    End Property

    ''' <summary>
    ''' The Second represented by this ISODate. 
    ''' </summary>
    Public Property Second() As Integer
        Get
            Return Me.m_Second
        End Get
        Set(ByVal Value As Integer)
            Me.m_Second = Value
        End Set
    End Property

    ''' <summary>
    ''' Converts a System.DateTime to its ISO-ISODate-representation.
    ''' </summary>
    ''' <param name="Value">The System.DateTime to convert.</param>
    ''' <returns></returns>
    Public Shared Function ToISOYear(ByVal Value As DateTime) As Integer
        Dim Year As Integer = 1
        Dim Week As Integer = 1
        Year = Value.Year
        Week = ToISOWeek(Value, False)

        If ((Week >= 52) AndAlso (Value.Day <= 3)) Then
            ' In case the Date is January 1, 2 or 3,
            ' but the Week is the last of the previous Year.
            Year = (Year - 1)
        ElseIf ((Week = 1) AndAlso (Value.Day >= 29)) Then
            ' In case the Date is December 29, 30 or 31,
            ' but the Week is the first of the new Year.
            Year = (Year + 1)
        End If

        Return Year
    End Function

    ''' <summary>
    ''' Converts a System.DateTime to its ISO-Week-representation.
    ''' </summary>
    ''' <param name="Value">The System.DateTime to convert.</param>
    ''' <param name="autoRound">Determines: set to "1"(one), if Week is "53".</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ToISOWeek(ByVal Value As DateTime, ByVal autoRound As Boolean) As Integer
        Dim Week As Integer = 1
        Dim GregorianCalendarUSEnglish As New GregorianCalendar(GregorianCalendarTypes.USEnglish)
        If Value.DayOfWeek >= DayOfWeek.Monday AndAlso Value.DayOfWeek <= DayOfWeek.Wednesday Then
            Value = Value.AddDays(3)
        End If
        Week = GregorianCalendarUSEnglish.GetWeekOfYear(Value, System.Globalization.CalendarWeekRule.FirstFourDayWeek, DayOfWeek.Monday)

        If autoRound AndAlso (Week > 52) Then
            Week = 1
        End If

        Return Week
    End Function

    ''' <summary>
    ''' Converts a System.DateTime to its ISO-Day-representation.
    ''' </summary>
    ''' <param name="value">The System.DateTime to convert.</param>
    ''' <returns></returns>
    Public Shared Function ToISODay(ByVal value As DateTime) As Integer
        Dim Day As Integer = CInt(New GregorianCalendar(GregorianCalendarTypes.Localized).GetDayOfWeek(value))
        If (Day = 0) Then
            Day = 7
        End If

        Return Day
    End Function

    ''' <summary>
    ''' Returns an instance of the ISODate-Class.
    ''' </summary>
    ''' <param name="normalDate">The System.DateTime to use.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function ToISODate(ByVal normalDate As DateTime) As ISODate
        Return New ISODate(normalDate)
    End Function

    Public Overloads Shared Function DateToIso(ByVal normalDate As DateTime) As String
        Dim Temp As ISODate = New ISODate(normalDate)
        Return Temp.ToString()
    End Function

    Public Overloads Shared Function DateToIso(ByVal normaldate As DateTime, ByVal includeTime As Boolean) As String
        If includeTime Then
            Return ISODate.DateToIso(normaldate) & " " & normaldate.ToLongTimeString
        End If
        Return ISODate.DateToIso(normaldate)
    End Function
    Public Overloads Shared Function IsoToDate(ByVal isoDateString As String) As DateTime?

        Return ToDate(isoDateString)

    End Function

    <Obsolete("Use DateToIso")>
    Public Overloads Shared Function ToString(ByVal normalDate As DateTime) As String
        Return DateToIso(normalDate)
    End Function

    <Obsolete("Use DateToIso")>
    Public Overloads Shared Function ToString(ByVal normaldate As DateTime, ByVal includeTime As Boolean) As String
        If includeTime Then
            Return ISODate.DateToIso(normaldate) & " " & normaldate.ToLongTimeString
        End If
        Return ISODate.DateToIso(normaldate)
    End Function


    ''' <summary>
    ''' Returns the String-Representation of this ISODate.
    ''' </summary>
    ''' <returns></returns>
    Public Overloads Overrides Function ToString() As String
        Return String.Format(ISODATE_STRING_FORMAT, Me.Year, Me.Week.ToString("D2"), Me.Day)
    End Function

    Public Function ToDateOnlyString() As String
        Return String.Format(ISODATE_STRING_FORMAT, Me.Year, Me.Week.ToString("D2"), Me.Day)
    End Function

    Public Function ToDateTimeString() As String
        Return String.Format(ISODATETIME_STRING_FORMAT, Me.Year,
                             Me.Week.ToString("D2"), Me.Day,
                             Me.Hour, Me.Minute, Me.Second)
    End Function

    ''' <summary>
    ''' Returns the number of Weeks in a specific year
    ''' </summary>
    ''' <param name="year" ></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ISOWeeksPerYear(ByVal year As Integer) As Integer
        Return ToISOWeek(New DateTime(year, 12, 28), False)
    End Function


    Public Shared Function CalcISODifference(ByVal isoDate1 As ISODate, ByVal isoDate2 As ISODate) As Integer

        Dim startWeek As Integer = isoDate1.Week
        Dim endWeek As Integer = isoDate2.Week

        If isoDate2.Year > isoDate1.Year Then
            For year As Integer = isoDate1.Year To isoDate2.Year - 1
                endWeek += ISOWeeksPerYear(year)
            Next
        End If

        Return isoDate2.Day + (7 - isoDate1.Day) + ((endWeek - startWeek - 1) * 7)

    End Function

    ''' <summary>
    ''' Converts this ISO-ISODate-representation to a 
    ''' System.DateTime.
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function ToDate(ByVal isoString As String) As DateTime?


        ' Converts old ISODate Format yyyywwd to yyyyWwwd
        If Len(isoString) = 6 Then
            isoString = isoString.Substring(0, 4) & "0" & isoString.Substring(4, 2)
        End If

        If Not IsIsoDate(isoString) Then Return Nothing

        Return ISODate.ToDate(New ISODate(isoString))

    End Function

    Public Shared Function ToDate(ByVal aIsoDate As ISODate) As DateTime?

        Dim FirstDay As New DateTime(aIsoDate.Year, 1, 1)
        Dim FirstISO As New ISODate(FirstDay)
        Dim difference As Integer = ISODate.CalcISODifference(FirstISO, aIsoDate)
        Return FirstDay.AddDays(difference)

    End Function

    Public Function ToDate() As DateTime
        Dim isoDate As DateTime? = ToDate(Me)
        If isoDate.HasValue Then Return isoDate.Value
        Return DateTime.MinValue
    End Function

    Public Shared Function IsIsoDate(ByVal value As String) As Boolean
        If String.IsNullOrEmpty(value) Then Return False
        If Len(value) < 7 Then Return False
        If Not IsNumeric(value.Substring(0, 7)) Then Return False
        Return True
    End Function

    Shared Function TryParse(ByVal s As String, ByRef result As ISODate) As Boolean
        If IsIsoDate(s) Then

            Try
                result = New ISODate(s)
                Return True
            Catch ex As Exception
                result = Nothing
                Return False
            End Try

        Else
            Return False
        End If

    End Function


    Public Shadows Shared Function GetDateByIsoWeek(ByVal year As Integer, ByVal isoWeekNumber As Integer, ByVal weekDay As DynamicDateIsoWeekParameter.DayOfWeek) As DateTime

        Return New ISODate(year, isoWeekNumber, CInt(weekDay)).ToDate()

    End Function

    ''' <summary>
    ''' Finds the list of ISO weeks to get between two dates
    ''' </summary>
    ''' <param name="startDate"></param>
    ''' <param name="endDate"></param>
    ''' <returns></returns>
    Public Shared Function FindIso8601WeekRange(ByVal startDate As Date, ByVal endDate As Date) As List(Of Tuple(Of Int32, Int32))

        Dim isoWeekRange As New List(Of Tuple(Of Int32, Int32))

        ' ignore errors
        If endDate = Torvovia.Interfaces.Constants.EmptyDateValue Or startDate = Torvovia.Interfaces.Constants.EmptyDateValue Then Return isoWeekRange
        If endDate < startDate Then Return isoWeekRange

        Dim isoWeekOfYr As Int32, isoYr As Int32

        Dim dt As DateTime = startDate
        Do While (dt < endDate)
            isoWeekOfYr = CInt(GetIso8601WeekOfYear(dt))
            isoYr = CInt(GetIso8601Year(dt))
            isoWeekRange.Add(New Tuple(Of Int32, Int32)(isoWeekOfYr, isoYr))

            If dt.AddDays(7) >= endDate Then
                ' this is the last week
                Dim _lastWeek As UInteger = GetIso8601WeekOfYear(endDate)
                Dim isoYear As UInteger = GetIso8601Year(endDate)
                If isoYear <> isoYr Or _lastWeek <> isoWeekOfYr Then
                    isoWeekRange.Add(New Tuple(Of Int32, Int32)(Int32.Parse(_lastWeek.ToString), Int32.Parse(isoYear.ToString)))
                End If
            End If
            dt = dt.AddDays(7)
        Loop

        Return isoWeekRange

    End Function

    ''' <summary>
    ''' Gets the ISO8601 week number for the passed DateTime
    ''' </summary>
    ''' <param name="dateTime">a DateTime object</param>
    ''' <returns>a uint value of the week number</returns>
    ''' <remarks>System.Globalization.CultureInfo.InvariantCulture is used here
    ''' </remarks>
    Public Shared Function GetIso8601WeekOfYear(ByVal dateTime As DateTime) As UInteger

        Dim day As DayOfWeek = System.Globalization.CultureInfo.InvariantCulture.Calendar.GetDayOfWeek(dateTime)
        If day >= DayOfWeek.Monday AndAlso day <= DayOfWeek.Wednesday Then
            dateTime = dateTime.AddDays(3)
        End If

        ' Return the week of our adjusted day
        Return CUInt(Globalization.CultureInfo.InvariantCulture.Calendar.GetWeekOfYear(dateTime, System.Globalization.CalendarWeekRule.FirstFourDayWeek, System.DayOfWeek.Monday))
    End Function

    ''' <summary>
    ''' Gets the ISO8601 year for the passed DateTime
    ''' </summary>
    ''' <param name="dateTime">a DateTime object</param>
    ''' <returns>a uint value of the ISO8601 year</returns>
    ''' <remarks>System.Globalization.CultureInfo.InvariantCulture is used here
    ''' </remarks>
    Public Shared Function GetIso8601Year(ByVal dateTime As DateTime) As UInteger

        Dim weekNum As UInteger = GetIso8601WeekOfYear(dateTime)

        'Since all Days, other than Week 1, fall into the ISO week number
        ' of a specific year no tweaking required to return the requested ISO8601 year
        If (dateTime.Month > 1 AndAlso weekNum = 1) Then
            Return CUInt(dateTime.Year + 1)
        ElseIf (dateTime.Month = 1 AndAlso weekNum = 53) Then
            Return CUInt(dateTime.Year - 1)
        End If

        Return CUInt(dateTime.Year)
    End Function
End Class
