''' <summary>
''' Supplies week-number choices as a table and turns a from/to week pair into a date range on
''' filter arguments, with both weeks in the current year.
''' </summary>
Public Class DynamicDateIsoWeekParameter
    Public Const ISO_TABLE_NAME As String = "IsoDateTable"
    Public Const ISO_FIELD_NAME As String = "IsoDateRange"

    ''' <summary>
    ''' A fresh table is built on every read, so edits to one copy never reach another caller.
    ''' </summary>
    Public Shared ReadOnly Property IsoComboDataTable As DataTable
        Get
            Dim dt As New DataTable
            With dt.Columns
                .Add("ID", GetType(Int32))
                .Add("Code", GetType(String))
            End With

            ' Rows 0 through 53 give 54 entries, each with an ID equal to its index.
            For i = 0 To 53
                Dim r As DataRow = dt.NewRow
                r("ID") = i
                r("Code") = i.ToString
                dt.Rows.Add(r)
            Next

            ' Row 0 keeps ID 0 but shows an empty code.
            dt.Rows(0)("Code") = String.Empty

            Return dt
        End Get
    End Property

    Public Shared Sub SetIsoWeekDateValues(ByRef args As FilterArguments, ByVal fromIsoWeek As Integer, ByVal toIsoWeek As Integer)
        Dim fromDate As DateTime = ISODate.GetDateByIsoWeek(Now.Year, fromIsoWeek, DayOfWeek.First)
        ' The end date uses Seventh where the start uses First.
        Dim toDate As DateTime = ISODate.GetDateByIsoWeek(Now.Year, toIsoWeek, DayOfWeek.Seventh)

        args.SetDateRange(ISO_TABLE_NAME, ISO_FIELD_NAME, fromDate, toDate)
    End Sub

    ''' <summary>
    ''' First is 1 and the rest count up, so Seventh is 7.
    ''' </summary>
    Public Enum DayOfWeek
        First = 1
        Second
        Third
        Fourth
        Fifth
        Sixth
        Seventh
    End Enum
End Class
