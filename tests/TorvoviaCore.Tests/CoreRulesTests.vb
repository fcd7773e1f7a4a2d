' Checks core rules that run without a database by calling the shared helpers and types of
' Torvovia.Core and comparing their output with exact expected values. Each test builds its own
' inputs, so no state passes between them. Row serves as the typed item behind the LINQ query, and
' NoResultJob is a minimal IJob that records that it ran and leaves WorkResult unset.
Imports System.Collections.Generic
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Xunit

''' <summary>
''' Rules of Torvovia.Core that need no database: filter arguments to SQL and to LINQ, ISO dates, check digits,
''' field-name parsing and the connection-string encryption.
''' </summary>
Public Class CoreRulesTests

    <Fact>
    Public Sub FilterParametersBecomeAParameterisedWhere()
        ' Four kinds of filter in one list: an integer list, a scalar with a table prefix "T" and
        ' the "<>" operator, a boolean, and a string list with "<>".
        Dim filters As New List(Of IFilterParameter) From {
            New FilterParameter("Status", DbType.Int32, New List(Of Integer) From {1, 2}),
            New FilterParameter("T", "Name", DbType.String, "x", "<>"),
            New FilterParameter("Deleted", True),
            New FilterParameter("Code", DbType.String, New List(Of String) From {"a"}, "<>")}

        ' The expected text shows how each filter is rendered: each list value gets a numbered
        ' parameter (@Status0, @Status1), the prefix gives T.[Name], True gives IS NULL, a list
        ' with "<>" gives NOT IN, and the clauses are joined by the default AND.
        Assert.Equal(" WHERE ([Status] IN ( @Status0, @Status1)) AND (T.[Name] <> @Name) AND ([Deleted] IS NULL) AND ([Code] NOT IN ( @Code0))",
                     Torvovia.Core.Data.CreateWhereFromArrayList(filters))
    End Sub

    <Fact>
    Public Sub FilterWhereSkipsEmptyListsAndNumbersOnlyBoundParameters()
        ' The empty Status list must produce no clause at all, and False must give IS NOT NULL.
        Dim filters As New List(Of IFilterParameter) From {
            New FilterParameter("Status", DbType.Int32, New List(Of Integer)),
            New FilterParameter("Deleted", False),
            New FilterParameter("A", DbType.Int32, 5),
            New FilterParameter("B", DbType.Int32, 6, ">")}

        ' With "OR" and numbering turned on, the scalar filters are named @p1 and @p2 in list
        ' order, and the boolean takes no number even though it comes before A.
        Assert.Equal(" WHERE ([Deleted] IS NOT NULL) OR ([A] = @p1) OR ([B] > @p2)", Torvovia.Core.Data.CreateWhereFromArrayList(filters, "OR", True))
        ' An empty filter list yields an empty string with no WHERE keyword.
        Assert.Equal(String.Empty, Torvovia.Core.Data.CreateWhereFromArrayList(New List(Of IFilterParameter)))
        ' A list filter combined with numbered parameters is refused with ArgumentException.
        Assert.Throws(Of ArgumentException)(Function() Torvovia.Core.Data.CreateWhereFromArrayList(
            New List(Of IFilterParameter) From {New FilterParameter("S", DbType.Int32, New List(Of Integer) From {1})}, "AND", True))
    End Sub

    <Fact>
    Public Sub IsoDatesFollowIso8601WeekRules()
        ' 1 Jan 2022 is a Saturday in week 52 of ISO year 2021; 30 Dec 2024 is a Monday in week 1 of 2025;
        ' 3 Jan 2021 is a Sunday in week 53 of 2020.
        Assert.Equal(2021, ISODate.ToISOYear(New Date(2022, 1, 1)))
        ' 30 Dec 2024 falls in the first week of 2025 because that week contains Thursday 2 Jan
        ' 2025.
        Assert.Equal(2025, ISODate.ToISOYear(New Date(2024, 12, 30)))
        Assert.Equal(1, ISODate.ToISOWeek(New Date(2024, 12, 30), True))
        Assert.Equal(7, ISODate.ToISODay(New Date(2021, 1, 3)))
        ' The GetIso8601 variants return unsigned values, which is why the expected values carry
        ' the UI suffix.
        Assert.Equal(53UI, ISODate.GetIso8601WeekOfYear(New Date(2021, 1, 3)))
        Assert.Equal(2020UI, ISODate.GetIso8601Year(New Date(2021, 1, 3)))
        ' ISO year 2025, week 1, day 1 maps back to Monday 30 Dec 2024, the reverse of the case on
        ' the ToISOYear line above.
        Assert.Equal(New Date(2024, 12, 30), New ISODate(2025, 1, 1).ToDate())
        ' 2020 has 53 weeks, consistent with 3 Jan 2021 falling in week 53 of 2020.
        Assert.Equal(53, ISODate.ISOWeeksPerYear(2020))
        Assert.Equal(52, ISODate.ISOWeeksPerYear(2021))
        ' 1 Jan 2021 is a Friday of ISO year 2020; 29 Dec 2025 is the Monday of week 1 of 2026, so 2025 has 52 weeks.
        Assert.Equal(2020, ISODate.ToISOYear(New Date(2021, 1, 1)))
        ' This overload builds the ISO parts from a calendar date, so Year is the ISO year (2026)
        ' and not the calendar year (2025).
        Dim monday As New ISODate(New Date(2025, 12, 29))
        Assert.Equal(2026, monday.Year)
        Assert.Equal(1, monday.Week)
        Assert.Equal(52, ISODate.ISOWeeksPerYear(2025))
    End Sub

    <Fact>
    Public Sub ALinqSourceIsFilteredByItsFilterParameters()
        ' As the pivot reports' LINQ source passes its table: typed rows as an IQueryable(Of Object).
        Dim rows As IQueryable(Of Object) = New List(Of Row) From {New Row With {.Id = 1}, New Row With {.Id = 2}, New Row With {.Id = 3}}.AsQueryable()
        Dim helper As New LinqFilterHelperV2()

        ' With no filters, all three rows come back.
        Assert.Equal(3, helper.CreateFilteredLinqQueryUsingFilterParameters(rows, New List(Of IFilterParameter)).Cast(Of Row)().Count())
        ' A single scalar filter on Id selects only the row whose Id equals 2.
        Dim filtered = helper.CreateFilteredLinqQueryUsingFilterParameters(rows, New List(Of IFilterParameter) From {New FilterParameter("Id", DbType.Int32, 2)})
        Assert.Equal({2}, filtered.Cast(Of Row)().Select(Function(r) r.Id).ToArray())
    End Sub

    Public Class Row
        Public Property Id As Integer
    End Class

    <Fact>
    Public Sub Mod11CheckDigitIsAppendedAndVerified()
        ' The input "1" is left-padded to nine digits and one check digit is appended, giving ten
        ' characters.
        Assert.Equal("0000000012", CheckDigit.CalculateMod11CheckDigitFor10DigitNumber("1"))
        Assert.True(CheckDigit.Mod11_IsOkay("0000000012"))
        ' Changing only the final digit makes verification fail.
        Assert.False(CheckDigit.Mod11_IsOkay("0000000013"))
        ' An input that is already ten digits long is refused.
        Assert.Throws(Of ArgumentException)(Function() CheckDigit.CalculateMod11CheckDigitFor10DigitNumber("1234567890"))
    End Sub

    <Fact>
    Public Sub FieldNameValuesParseOnTheFirstSeparator()
        ' The pairs are separated by commas, names and values are trimmed, and only the first "="
        ' in each pair splits it, so b keeps "x=y".
        Dim parser As New FieldNameValueParser("a=1, b = x=y")
        Assert.Equal("1", parser("a"))
        Assert.Equal("x=y", parser("b"))
        ' An unknown name reads as an empty string rather than throwing.
        Assert.Equal("", parser("missing"))
        parser("a") = "2"
        ' ToString must write out the changed value, and parsing that text again must keep a value
        ' that contains "=".
        Dim reparsed As New FieldNameValueParser(parser.ToString())
        Assert.Equal("2", reparsed("a"))
        Assert.Equal("x=y", reparsed("b"))
    End Sub

    <Fact>
    Public Sub ConnectionStringEncryptionRoundTrips()
        Const plain As String = "Data Source=127.0.0.1,1433;Initial Catalog=DorleZa;User ID=sa;Password=p+w"
        Dim secret As String = RadEncrypt.SimpleEncrypt(RadEncrypt.EncryptMethodIndex.ConnectionString, plain)
        Assert.NotEqual(plain, secret)
        Assert.Equal(plain, RadEncrypt.SimpleDecrypt(RadEncrypt.EncryptMethodIndex.ConnectionString, secret))
        ' A "+" that came through a URL as a space still decrypts.
        Assert.Equal(plain, RadEncrypt.SimpleDecrypt(RadEncrypt.EncryptMethodIndex.ConnectionString, secret.Replace("+", " ")))
        ' The method index changes the output, so the same text encrypted as UserName differs from
        ' the ConnectionString result.
        Assert.NotEqual(secret, RadEncrypt.SimpleEncrypt(RadEncrypt.EncryptMethodIndex.UserName, plain))
    End Sub

    <Fact>
    Public Sub AWorkerJobThatSetsNoResultFinishesWithoutThrowing()
        Dim job As New NoResultJob()
        ' Logging is off, so the run does not depend on any log destination.
        Dim worker As New Torvovia.Core.Logging.Worker(job, Torvovia.Core.Logging.Worker.LoggingModeIndex.Off)

        worker.DoWork(False)

        Assert.True(job.Ran)
        ' The worker must finish even though the job leaves WorkResult as Nothing.
        Assert.Null(job.WorkResult)
    End Sub

    ''' <summary>A job that does its work and leaves WorkResult unset.</summary>
    Public Class NoResultJob
        Implements IJob
        Public Event ProgressChanged(message As String, progress As Integer) Implements IJob.ProgressChanged
        Public Event WriteLogMessage(message As String) Implements IJob.WriteLogMessage
        Public Event LogSubStep(stepName As String, starting As Boolean, optionalMessage As String) Implements IJob.LogSubStep
        Public Property Ran As Boolean
        Public Sub DoWork() Implements IJob.DoWork
            Ran = True
        End Sub
        Public Sub CancelWork() Implements IJob.CancelWork
        End Sub
        Public ReadOnly Property LogType As String = "Test" Implements IJob.LogType
        Public ReadOnly Property JobName As String = "NoResultJob" Implements IJob.JobName
        ''' <summary>
        ''' SupportsCancel is never set, so it stays False.
        ''' </summary>
        Public ReadOnly Property SupportsCancel As Boolean Implements IJob.SupportsCancel
        Public Property WorkResult As IMethodResult Implements IJob.WorkResult
        Public Property SysArgs As ISystemArguments Implements IJob.SysArgs
    End Class

    <Fact>
    Public Sub ScriptVersionsCompareEveryPart()
        Assert.True(Torvovia.Core.Data.SQLServerClient.IsVersionIsGreaterThan("8.1.1.5", "8.1.1.4"))
        ' Parts are compared from the left, so 7 beats 6 in the first part even though the other
        ' version has more parts.
        Assert.True(Torvovia.Core.Data.SQLServerClient.IsVersionIsGreaterThan("7", "6.617"))
        ' Equal versions do not count as greater.
        Assert.False(Torvovia.Core.Data.SQLServerClient.IsVersionIsGreaterThan("8.2", "8.2"))
    End Sub

End Class
