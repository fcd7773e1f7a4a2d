' Defines the string keys for relative date filters, offers them as a key/label table for pick
' lists, and turns a filter parameter carrying one of those keys into concrete dates.
' ApplyDynamicDateFilterParameter works out the range from the current day each time it is called.
' It hands the range to the sender through SetDateRange and can also rewrite the parameter's
' description. SetDynamicDateFilterParameterValue wraps it for the event-argument form and reports
' through Handled whether the key was recognised.
Imports Torvovia.Interfaces

Public Class DynamicDateParameterInfo

    ''' <summary>
    ''' Each key is matched against DynamicParameterTypeID in ApplyDynamicDateFilterParameter, so a
    ''' parameter still holding a key's old text after a rename falls to Case Else.
    ''' </summary>
    Public Const TodayKey As String = "Core.DateRange.TodayKey"
    Public Const PreviousToToday As String = "Core.DateRange.PreviousToToday"
    Public Const Yesterday As String = "Core.DateRange.Yesterday"
    Public Const Tomorrow As String = "Core.DateRange.Tomorrow"
    Public Const Last5Days As String = "Core.DateRange.Last5Days"
    Public Const Last7Days As String = "Core.DateRange.Last7Days"
    Public Const LastWeek As String = "Core.DateRange.LastWeek"
    Public Const ThisWeek As String = "Core.DateRange.ThisWeek"
    Public Const NextWeek As String = "Core.DateRange.NextWeek"
    Public Const LastMonth As String = "Core.DateRange.LastMonth"
    Public Const ThisMonth As String = "Core.DateRange.ThisMonth"
    Public Const NextMonth As String = "Core.DateRange.NextMonth"

    Public Shared Function ToDataTable() As DataTable
        Return ToDataTable("ID", "Code")
    End Function

    ''' <summary>
    ''' Both columns hold strings, and the two names must differ (DataTable compares column names
    ''' case-insensitively) or Add throws. Rows follow display order, which is not the declaration
    ''' order above.
    ''' </summary>
    Public Shared Function ToDataTable(idFieldName As String, codeFieldName As String) As DataTable
        Dim table As New DataTable
        table.Columns.Add(idFieldName, GetType(String))
        table.Columns.Add(codeFieldName, GetType(String))

        table.Rows.Add(TodayKey, "Today")
        table.Rows.Add(Yesterday, "Yesterday")
        table.Rows.Add(PreviousToToday, "Previous To Today")
        table.Rows.Add(Tomorrow, "Tomorrow")
        table.Rows.Add(Last5Days, "Last 5 Days")
        table.Rows.Add(Last7Days, "Last 7 Days")
        table.Rows.Add(LastWeek, "Last Week")
        table.Rows.Add(ThisWeek, "This Week")
        table.Rows.Add(NextWeek, "Next Week")
        table.Rows.Add(LastMonth, "Last Month")
        table.Rows.Add(ThisMonth, "This Month")
        table.Rows.Add(NextMonth, "Next Month")

        ' Marks the fixed rows as Unchanged, so GetChanges or RowState checks do not report them
        ' as pending additions.
        table.AcceptChanges()
        Return table
    End Function

    ''' <summary>
    ''' Returns True for an empty key or any key above, and False for any other key, in which case
    ''' neither sender nor dfp is touched.
    ''' </summary>
    Public Shared Function ApplyDynamicDateFilterParameter(sender As ISupportsDynamicUpdate, dfp As IDynamicFilterParameter, updateDescriptions As Boolean) As Boolean

        Select Case dfp.DynamicParameterTypeID

            ' An empty key (VB string comparison also matches Nothing here) passes the same empty
            ' marker as both ends; FieldValue and Description stay as they were.
            Case String.Empty
                sender.SetDateRange(dfp.TableName, dfp.FieldName, Constants.EmptyDateValue, Constants.EmptyDateValue)

            Case TodayKey
                ' Only the single-day cases and PreviousToToday write FieldValue; the range cases
                ' below leave it unchanged.
                Dim d = Today
                dfp.FieldValue = d
                sender.SetDateRange(dfp.TableName, dfp.FieldName, d, d)
                If updateDescriptions Then dfp.Description = $"{dfp.FieldName} = {d.ToShortDateString}"

            Case Yesterday
                Dim d = Date.Today.AddDays(-1)
                dfp.FieldValue = d
                sender.SetDateRange(dfp.TableName, dfp.FieldName, d, d)
                If updateDescriptions Then dfp.Description = $"{dfp.FieldName} = {d.ToShortDateString}"

            Case PreviousToToday
                ' The range runs from one year before yesterday up to yesterday, and FieldValue
                ' gets the end date.
                Dim dateTo As Date = Date.Today.AddDays(-1)
                Dim d = dateTo.AddYears(-1)
                dfp.FieldValue = dateTo
                sender.SetDateRange(dfp.TableName, dfp.FieldName, d, dateTo)
                If updateDescriptions Then dfp.Description = $"{dfp.FieldName} is between {d.ToShortDateString} and {dateTo.ToShortDateString}"

            Case Tomorrow
                Dim d = Date.Today.AddDays(1)
                dfp.FieldValue = d
                sender.SetDateRange(dfp.TableName, dfp.FieldName, d, d)
                If updateDescriptions Then dfp.Description = $"{dfp.FieldName} = {d.ToShortDateString}"

            Case Last5Days
                ' The start is five days before today and the end is today itself.
                sender.SetDateRange(dfp.TableName, dfp.FieldName, Today.AddDays(-5), Today)
                If updateDescriptions Then dfp.Description = $"{dfp.FieldName} = Last 5 Days"

            Case Last7Days
                sender.SetDateRange(dfp.TableName, dfp.FieldName, Today.AddDays(-7), Today)
                If updateDescriptions Then dfp.Description = $"{dfp.FieldName} = Last 7 Days"

            Case LastWeek
                ' Reuses the ThisWeek bounds shifted back seven days, so where a week starts is
                ' decided only by FirstDayOfWeek and LastDayOfWeek.
                sender.SetDateRange(dfp.TableName, dfp.FieldName, Today.FirstDayOfWeek.AddDays(-7), Today.LastDayOfWeek.AddDays(-7))
                If updateDescriptions Then dfp.Description = $"{dfp.FieldName} = Last Week"

            Case ThisWeek
                sender.SetDateRange(dfp.TableName, dfp.FieldName, Today.FirstDayOfWeek, Today.LastDayOfWeek)
                If updateDescriptions Then dfp.Description = $"{dfp.FieldName} = This Week"

            Case NextWeek
                sender.SetDateRange(dfp.TableName, dfp.FieldName, Today.FirstDayOfWeek.AddDays(7), Today.LastDayOfWeek.AddDays(7))
                If updateDescriptions Then dfp.Description = $"{dfp.FieldName} = Next Week"

            Case LastMonth
                ' The month is shifted before its bounds are taken: run on the 31st when the
                ' previous month has 30 days, AddMonths(-1) clamps to the 30th, which is still in
                ' that month.
                sender.SetDateRange(dfp.TableName, dfp.FieldName, Today.AddMonths(-1).FirstDayOfMonth, Today.AddMonths(-1).LastDayOfMonth)
                If updateDescriptions Then dfp.Description = $"{dfp.FieldName} = Last Month"

            Case ThisMonth
                sender.SetDateRange(dfp.TableName, dfp.FieldName, Today.FirstDayOfMonth, Today.LastDayOfMonth)
                If updateDescriptions Then dfp.Description = $"{dfp.FieldName} = This Month"

            Case NextMonth
                sender.SetDateRange(dfp.TableName, dfp.FieldName, Today.AddMonths(1).FirstDayOfMonth, Today.AddMonths(1).LastDayOfMonth)
                If updateDescriptions Then dfp.Description = $"{dfp.FieldName} = Next Month"

            Case Else
                Return False
        End Select

        Return True
    End Function

    Public Shared Sub SetDynamicDateFilterParameterValue(ByVal sender As ISupportsDynamicUpdate,
                                                        ByVal e As SetDynamicFilterParameterValueArgs)
        ' Handled mirrors the result, so it stays False for any key this class does not recognise.
        e.Handled = ApplyDynamicDateFilterParameter(sender, e.Parameter, e.UpdateDescriptions)
    End Sub


End Class
