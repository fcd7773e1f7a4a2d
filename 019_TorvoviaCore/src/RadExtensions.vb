Imports System.Data.Common
Imports System.Runtime.CompilerServices
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql
Imports System.IO
Imports Torvovia.Interfaces

''' <summary>
''' Extension helpers for numbers, dates, rows and commands. Most of them hand off to Util, so null
''' handling and conversion follow that method.
''' </summary>
Public Module RadExtensions

#Region " Number extensions "

    ''' <summary>
    ''' This function indicates whether the supplied decimal number is a whole number or not.
    ''' </summary>
    ''' <returns>True if the number is a whole number, False if it contains decimal part greater than 0.</returns>
    <Extension()> _
    Public Function IsWholeNumber(aNumber As Decimal) As Boolean
        ' The rounding mode makes no difference here, because any fractional part makes the
        ' rounded value differ. So 2.5 (rounded to 2) and 3.5 (rounded to 4) both return False.
        Return (aNumber = Math.Round(aNumber, 0))
    End Function

    ''' <summary>
    ''' This function indicates whether the supplied double number is a whole number or not.
    ''' </summary>
    ''' <returns>True if the number is a whole number, False if it contains decimal part greater than 0.</returns>
    <Extension()> _
    Public Function IsWholeNumber(aNumber As Double) As Boolean
        ' NaN never equals itself, so it returns False. Infinities round to themselves and return
        ' True.
        Return (aNumber = Math.Round(aNumber, 0))
    End Function


    ''' <summary>
    ''' This function returns a string representation of the decimal number passed in
    ''' based on the following rules:
    ''' 1. If the number is a whole number then no decimal places are shown in the string.
    ''' 2. If the number is not a whole number then 2 decimal places are shown.
    ''' </summary>
    ''' <returns>String version of the decimal number with the rules applied.</returns>
    <Extension()> _
    Public Function NumberToString(aNumber As Decimal) As String
        Return NumberToString(aNumber, 2)
    End Function

    ''' <summary>
    ''' This function returns a string representation of the decimal number passed in
    ''' based on the following rules:
    ''' 1. If the number is a whole number then no decimal places are shown in the string.
    ''' 2. If the number is not a whole number then the specified number of decimal places are shown.
    ''' </summary>
    ''' <returns>String version of the decimal number with the rules applied.</returns>
    <Extension()> _
    Public Function NumberToString(aNumber As Decimal, decimalsIfPresent As Integer) As String
        ' The "n" formats use the current culture's separators. In en-US, 1234 gives "1,234" and
        ' 1234.5 gives "1,234.50". 1234.999 is not whole, so with 2 decimals it prints "1,235.00".
        If aNumber.IsWholeNumber Then
            Return aNumber.ToString("n0")
        Else
            Return aNumber.ToString("n" & CStr(decimalsIfPresent))
        End If
    End Function

    ''' <summary>
    ''' This function returns a string representation of the Double number passed in
    ''' based on the following rules:
    ''' 1. If the number is a whole number then no decimal places are shown as a string.
    ''' 2. If the number is not a whole number then 2 decimal places are shown.
    ''' </summary>
    ''' <returns>String version of the Double number with the rules applied.</returns>
    <Extension()> _
    Public Function NumberToString(aNumber As Double) As String
        Return NumberToString(aNumber, 2)
    End Function

    ''' <summary>
    ''' This function returns a string representation of the Double number passed in
    ''' based on the following rules:
    ''' 1. If the number is a whole number then no decimal places are shown as a string.
    ''' 2. If the number is not a whole number then the specified number of decimal places are shown.
    ''' </summary>
    ''' <returns>String version of the Double number with the rules applied.</returns>
    <Extension()> _
    Public Function NumberToString(aNumber As Double, decimalsIfPresent As Integer) As String
        ' Double values carry binary error. 0.1 + 0.2 is not exactly 0.3 and is not whole, so with
        ' 2 decimals it prints "0.30".
        If aNumber.IsWholeNumber Then
            Return aNumber.ToString("n0")
        Else
            Return aNumber.ToString("n" & CStr(decimalsIfPresent))
        End If
    End Function

    ''' <summary>
    ''' This is a 'pass-through' method to the static "ConvertListToDelimited" in the Util.vb file
    ''' </summary>
    ''' <param name="delimiter">Optional: Defaults to ', '</param>
    <Extension()>
    Public Function ToDelimitedString(Of T)(list As List(Of T), Optional delimiter As String = ", ") As String
        Return Util.ConvertListToDelimited(Of T)(list, delimiter)
    End Function

    ''' <summary>
    ''' For a List(Of IValidateRecordResult), this non-generic overload is chosen over the generic
    ''' one, so the messages go through ValidationErrorsToString.
    ''' </summary>
    <Extension()>
    Public Function ToDelimitedString(list As List(Of IValidateRecordResult), delimiter As String) As String
        Return Util.ValidationErrorsToString(list, delimiter)
    End Function

    <Extension()>
    Public Function ToDelimitedString(list As List(Of IValidateRecordResult)) As String
        ' The default separator ends each message with a full stop and a line break.
        Return Util.ValidationErrorsToString(list, ". " & vbCrLf)
    End Function


    <Extension()>
    Public Function GetDebugSqlString(cmd As DbCommand) As String
        ' Identical to calling ToDebugString.
        Return cmd.ToDebugString()
    End Function

    ''' <summary>
    ''' This pass through extension returns the text description (set by adding a
    ''' "Description" attribute to the item in the enumeration) or if no description
    ''' attribute was assigned then it will return the string name of the item in 
    ''' the enumeration item.
    ''' </summary>
    ''' <param name="enumItem">Enum member in one of your enums</param>
    ''' <returns>Description of the item in the Enumeration OR the item name of enum.</returns>
    <Extension()>
    Public Function EnumDescription(enumItem As [Enum]) As String
        Return Util.GetEnumDescription(enumItem)

    End Function


    ''' <summary>
    ''' Constructs a SQL statement from the current Command object that can be inspected 
    ''' in debugging.
    ''' It generates the SQL version of the parameter declarations and creates the
    ''' SQL batch statement.
    ''' </summary>
    ''' <example>print command.ToDebugString(cmd);</example>
    ''' <param name='command'>The DbCommand object instance.</param><returns>The SQL debug string.</returns>
    <Extension> _
    Public Function ToDebugString(command As DbCommand) As String
        ' Output is one DECLARE and SET pair per parameter, then two blank lines, then
        ' CommandText. For example, an Int32 "@Id" with value 5 gives "DECLARE @Id int" and "SET
        ' @Id = 5". Names are written as stored, so the text runs as T-SQL only if they carry the
        ' "@" prefix.
        Dim codeBuilder = New StringBuilder()
        For Each param As DbParameter In command.Parameters
            ' Types without a case below keep the DbType name as the declared type, for example
            ' "Decimal" or "Int64".
            Dim strDataType = param.DbType.ToString()
            Dim strValue = ""

            Select Case param.DbType
                Case DbType.[String], DbType.AnsiString
                    ' Every string is declared as varchar(100), whatever the parameter's Size.
                    strDataType = "varchar(100)"
                    ' Both DBNull and Nothing print as the bare word null, without quotes.
                    If IsDBNull(param.Value) OrElse param.Value Is Nothing Then
                        strValue = "null"
                    Else
                        strValue = "'" & Util.Nz(Of String)(param.Value, "null") & "'"
                    End If

                Case DbType.[Boolean]
                    strDataType = "bit"
                    ' Booleans print as 1 or 0 to match the bit type.
                    strValue = If(IsDBNull(param.Value), "null", CStr(IIf(CBool(param.Value), "1", "0")))

                Case DbType.Byte, DbType.Binary
                    ' The leading "--" turns the rest of the SET line into a SQL comment, so the
                    ' variable receives no value.
                    strValue = " -- Binary type to Text N/A"

                Case DbType.DateTime
                    ' Precision is seconds, and milliseconds are dropped.
                    strValue = If(IsDBNull(param.Value), "null", "'" & CDate(param.Value).ToString("yyyy-MM-dd HH:mm:ss") & "'")

                Case DbType.Guid
                    strDataType = "uniqueidentifier"
                    strValue = If(IsDBNull(param.Value), "null", "'" & CType(param.Value, Guid).ToString() & "'")

                Case DbType.Int32
                    strDataType = "int"
                    strValue = Util.Nz(Of String)(param.Value, "null")

                ' The value is written as text without quotes.
                Case Else
                    strValue = Util.Nz(Of String)(param.Value, "null")
            End Select


            codeBuilder.AppendLine("DECLARE " & param.ParameterName & " " & strDataType)
            codeBuilder.AppendLine("SET " & param.ParameterName & " = " & strValue)
            codeBuilder.AppendLine()
        Next

        codeBuilder.AppendLine()
        codeBuilder.AppendLine()

        ' CommandText is appended unchanged, and its parameters are not substituted.
        Return codeBuilder.ToString() & command.CommandText
    End Function

    ''' <summary>
    ''' This function takes the supplied data table (populated by a query) and
    ''' returns a string containing that data in an XML format which can be easily
    ''' imported later - if required.
    ''' </summary>
    ''' <param name="dt">Data to be represented as an XML string</param>
    ''' <returns>String containing XML representation of DataTable</returns>
    <Extension()> _
    Public Function ToXmlString(dt As DataTable) As String

        Return Util.DataTableToXmlString(dt)

    End Function

    ''' <summary>
    ''' This method will take the xml data into the passed in datatable.
    ''' </summary>
    ''' <param name="dt">Datatable into which the data will be loaded</param>
    ''' <param name="xmlData">Data to be loaded in an XML format</param>
    <Extension()> _
    Public Sub LoadXmlString(dt As DataTable, xmlData As String)
        ' Rows and columns are both removed so that ReadXml builds the table's structure from the
        ' XML alone.
        dt.Clear()
        dt.Columns.Clear()

        Using stream As Stream = Util.StringToStream(xmlData)
            ' Reading always begins at the start of the stream, wherever StringToStream left the
            ' position.
            stream.Position = 0
            dt.ReadXml(stream)
            stream.Close()
        End Using


    End Sub

    ''' <summary>
    ''' This method will convert the passed in date to a string in the 
    ''' form of "yyy-mm-dd 00:00:00"
    ''' </summary>
    ''' <param name="aDate">Date to be converted to a SQL string DATETIME at midnight</param>
    ''' <returns>String in form of CONVERT(DATETIME, '2011-01-12 00:00:00 ', 102)</returns>
    <Extension()> _
    Public Function ToSqlDate(aDate As Date) As String
        ' The time of day is discarded, so 12 Jan 2011 15:30 gives the same text as midnight that
        ' day. Month and day are zero-padded. Style 102 is the SQL Server ANSI date style.
        Return "CONVERT(DATETIME, '" & aDate.Year.ToString & "-" & aDate.Month.ToString("00") & "-" & aDate.Day.ToString("00") & " 00:00:00 ', 102)"
    End Function

    ''' <summary>
    ''' This method will convert the passed in date to a string in the 
    ''' form of "yyy-mm-dd HH:MM:SS"
    ''' </summary>
    ''' <param name="aDate">Date and time to be converted to a SQL string DATETIME</param>
    ''' <returns>String in form of CONVERT(DATETIME, '2014-05-02 14:27:06', 102)</returns>
    <Extension()> _
    Public Function ToSqlDateTime(aDate As Date) As String
        ' Hours use the 24-hour clock. Fractional seconds are dropped, so 14:27:06.900 becomes
        ' '14:27:06'.
        Return "CONVERT(DATETIME, '" & aDate.Year.ToString & "-" & aDate.Month.ToString("00") & "-" & aDate.Day.ToString("00") & " " & aDate.Hour.ToString("00") & ":" & aDate.Minute.ToString("00") & ":" & aDate.Second.ToString("00") & "', 102)"
    End Function

#End Region


#Region " DataTable and DataRow extensions "
    ''' <summary>
    ''' Adds a column of type T whose value in the rows already there, and in new rows, is defaultValue; a column of
    ''' that name already there is kept as it is.
    ''' </summary>
    <Extension()>
    Public Function AddColumn(Of T)(table As DataTable, columnName As String, defaultValue As T) As DataColumn
        If table.Columns.Contains(columnName) Then Return table.Columns(columnName)
        Dim column As New DataColumn(columnName, If(Nullable.GetUnderlyingType(GetType(T)), GetType(T))) With {.DefaultValue = defaultValue}
        table.Columns.Add(column)
        Return column
    End Function

    ''' <summary>
    ''' Adds a text column that starts empty.
    ''' </summary>
    <Extension()>
    Public Function AddColumn(table As DataTable, columnName As String) As DataColumn
        Return table.AddColumn(Of String)(columnName, String.Empty)
    End Function

    ''' <summary>
    ''' Will get the value for the named field. If the value is DBNull then
    ''' it will return the value passed in as "ifNull" - or DBNull if the "ifNull"
    ''' wasn't specified.
    ''' </summary>
    ''' <param name="dataRow">Row in a datatable to be analysed</param>
    ''' <param name="fieldName">Name of field whose value is to be retrieved</param>
    ''' <param name="ifNull">Value to be returned if the actual value is DBNull</param>
    ''' <returns>Value of the requested field - or value of "ifNull"</returns>
    <Extension()> _
    Public Function Nz(Of T)(dataRow As System.Data.DataRowView, fieldName As String, ifNull As T) As T
        ' Any exception, such as an unknown field name or a failure inside Util.Nz, returns ifNull
        ' instead of propagating.
        Try
            Return Util.Nz(Of T)(dataRow(fieldName), ifNull)
        Catch
            Return ifNull
        End Try
    End Function

    ''' <summary>
    ''' Will get the field value as a string. If the underlying value is Null
    ''' then a string length of ZERO will be returned.
    ''' </summary>
    ''' <returns>String</returns>
    <Extension()> _
    Public Function NzStr(dataRow As DataRowView, fieldName As String) As String
        Try
            ' A missing field or a failure also yields "", so callers cannot tell these apart from
            ' a null value.
            Return Util.Nz(Of String)(dataRow(fieldName), "")
        Catch
            Return ""
        End Try
    End Function

    <Extension()> _
    Public Function NzDec(dataRow As DataRowView, fieldName As String) As Decimal
        ' T is inferred as Decimal from 0D, so null, missing or failing fields give 0.
        Return Nz(dataRow, fieldName, 0D)
    End Function

    ''' <summary>
    ''' Will get the value for the named field. If the value is DBNull then
    ''' it will return the value passed in as "ifNull" - or DBNull if the "ifNull"
    ''' wasn't specified.
    ''' </summary>
    ''' <param name="row">Row in a datatable to be analysed</param>
    ''' <param name="fieldName">Name of field whose value is to be retrieved</param>
    ''' <param name="ifNull">Value to be returned if the actual value is DBNull</param>
    ''' <returns>Value of the requested field - or value of "ifNull"</returns>
    <Extension()> _
    Public Function Nz(Of T)(row As DataRow, fieldName As String, ifNull As T) As T
        Try
            ' Same contract as the DataRowView overload: any exception yields ifNull.
            Return Util.Nz(Of T)(row(fieldName), ifNull)
        Catch
            Return ifNull
        End Try
    End Function

    ''' <summary>
    ''' Will get a DateTime value for the 'named' field in the supplied
    ''' DataRow. If the value is NULL then the function will return
    ''' 'ifNull' value especially if 'ifNull' isn't specified as 'Nothing'.
    ''' <example>iniDto.FinancialYearEndDate = Util.Nz(Of DateTime)(row(oGenDA.db.AppIniColumnName.FinancialYearEndDate), Now.Date)</example>
    ''' </summary>
    ''' <param name="row">DataRow containing the date to be returned</param>
    ''' <param name="fieldName">Name of the field in the row to be returned as DateTime</param>
    ''' <param name="ifNull">DateTime value - or 'Nothing', depending on what is required should the requested underlying date value be NULL.</param>
    ''' <returns>The date value requested or the IfNull parameter</returns>
    <Extension()>
    Public Function NzDate(row As DataRow, fieldName As String, ifNull As DateTime?) As DateTime?
        ' There is no Try here, unlike Nz, so an unknown field name or a Nothing row throws.
        Return Util.Nz(Of DateTime?)(row(fieldName), ifNull)
    End Function

    ''' <summary>
    ''' Will get a DateTime value for the 'named' field in the supplied
    ''' DataRow. If the value is NULL then the function will return
    ''' 'Nothing'.
    ''' <example>iniDto.FinancialYearEndDate = Util.Nz(Of DateTime)(row(oGenDA.db.AppIniColumnName.FinancialYearEndDate))</example>
    ''' </summary>
    ''' <param name="row">DataRow containing the date to be returned</param>
    ''' <param name="fieldName">Name of the field in the row to be returned as DateTime</param>
    ''' <returns>The date value requested or 'Nothing' as a DateTime? value</returns>
    <Extension()>
    Public Function NzDate(row As DataRow, fieldName As String) As DateTime?
        ' Like the overload above, this throws on an unknown field or a Nothing row.
        Return Util.Nz(Of DateTime?)(row(fieldName), Nothing)
    End Function

    <Extension()>
    Public Function NzValue(Of T)(row As DataRow, fieldName As String, ifNull As T) As T
        ' Same as Nz, except that errors reach the caller instead of returning ifNull.
        Return Util.Nz(Of T)(row(fieldName), ifNull)
    End Function

    ''' <summary>
    ''' Pass through method. No IfNull defined defaults to ""
    ''' </summary>
    <Extension()> _
    Public Function NzStr(row As DataRow, fieldName As String) As String
        Return NzStr(row, fieldName, "")
    End Function

    <Extension()>
    Public Function NzInt(row As DataRow, fieldName As String) As Integer
        ' Returns 0 for a Nothing row, a missing field, null or an unconvertible value.
        Return NzInt(row, fieldName, 0)
    End Function

    <Extension()> _
    Public Function NzDec(row As DataRow, fieldName As String) As Decimal
        Return Nz(row, fieldName, 0D)
    End Function

    <Extension()>
    Public Function NzBool(row As DataRow, fieldName As String) As Boolean
        Return Nz(row, fieldName, False)
    End Function

    ''' <summary>
    ''' CopyToDataTable, except that no rows give an empty copy of the source table's columns
    ''' (CopyToDataTable throws then).
    ''' </summary>
    <Extension()>
    Public Function CopyToDataTableElseClone(rows As IEnumerable(Of DataRow)) As DataTable
        If rows.Any() Then Return rows.CopyToDataTable()
        ' A row collection from AsEnumerable keeps its source table in the non-public Table property.
        Dim source = TryCast(rows.GetType().GetProperty("Table", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)?.GetValue(rows), DataTable)
        Return If(source Is Nothing, New DataTable(), source.Clone())
    End Function

    ''' <summary>
    ''' Tries to retrieve the field value. If the value is Nothing or
    ''' not convertible to a string then the passed in IfNull default 
    ''' value is returned.
    ''' </summary>
    ''' <param name="fieldName">Field name in Db</param>
    ''' <param name="ifNull">Default value to return in event of nothing or non-convertible value</param>
    <Extension()>
    Public Function NzStr(row As DataRow, fieldName As String, ifNull As String) As String
        Try
            ' A Nothing row also lands in the Catch and returns ifNull.
            Return Util.Nz(Of String)(row(fieldName), ifNull)
        Catch
            Return ifNull
        End Try
    End Function

    <Extension()> _
    Public Function NzInt(row As DataRow, fieldName As String, ifNull As Integer) As Integer

        ' Checked up front so that a Nothing row returns ifNull without raising an exception.
        If row Is Nothing Then
            Return ifNull
        End If

        Try
            Return Util.Nz(Of Integer)(row(fieldName), ifNull)
        Catch
            Return ifNull
        End Try
    End Function


#End Region


#Region " Date extensions "

    ''' <summary>
    ''' Generates time of start of supplied date. This disregards any time component.
    ''' </summary>
    ''' <param name="referenceDate">Date to be analysed</param>
    ''' <returns>Date at 00:00:00 hours. (ie. the start of whatever the date is)</returns>
    <Extension()> _
    Public Function StartOfDay(referenceDate As Date) As Date
        ' Only the time is cleared, and the Kind of the input is kept.
        Return referenceDate.Date
    End Function

    ''' <summary>
    ''' Generates the last second of the current day of the supplied date.
    ''' </summary>
    ''' <param name="referenceDate">Date to be extended to the last second of the day.</param>
    ''' <returns>Date at 23:59:59 hours. (ie. one second before midnight of the following day)</returns>
    <Extension()> _
    Public Function EndOfDay(referenceDate As Date) As Date
        ' 2 May 2014 14:27 gives 2 May 2014 23:59:59. Times within that final second, after
        ' 23:59:59.000, compare later than the result.
        Return referenceDate.Date.AddDays(1.0).AddSeconds(-1.0)
    End Function

    ''' <summary>
    ''' Generates a date intended to be used as the first day of the week, where week is defined
    ''' as starting on a Monday.
    ''' If the actual day (day of week) in the supplied date is Tues-Sun then a previous Monday is
    ''' generated. If, however, the day in the supplied date is Monday, then reference date is returned... ie
    ''' A date representing the first day of the week is returned.
    ''' </summary>
    ''' <param name="referenceDate">Date object from which the first day of that week
    ''' in which the referenceDate falls.</param>
    ''' <returns>Start of week date - ie Monday at 00:00:00 hours.</returns>
    <Extension()> _
    Public Function FirstDayOfWeek(referenceDate As Date) As Date
        Return Util.GetFirstDayOfWeek(referenceDate)
    End Function

    ''' <summary>
    ''' Generates a date intended to be used as the last day of the week, where week is defined
    ''' as ending on a Sunday.
    ''' If the actual day (day of week) in the supplied date is Mon-Sat then a future Sunday is
    ''' generated. If, however, the day in the supplied date is Sunday, then reference date is returned... ie
    ''' A date representing the last day of the week is returned.
    ''' </summary>
    ''' <param name="referenceDate">Date object from which the last day of that week
    ''' in which the referenceDate falls.</param>
    ''' <returns>End of week date - ie Sunday at 00:00:00 hours.</returns>
    <Extension()> _
    Public Function LastDayOfWeek(referenceDate As Date) As Date
        Return Util.GetLastDayOfWeek(referenceDate)
    End Function

    ''' <summary>
    ''' Generates a date intended to be used as the first date of the month.
    ''' If the actual day in the supplied date is not the 1st, then a past month 1st is
    ''' generated. If, however, the day in the supplied date is the 1st of the month, then reference date is returned... ie
    ''' A date representing the 1st day of the month is then returned.
    ''' </summary>
    ''' <param name="referenceDate">Date object from which the first date of that month
    ''' in which the referenceDate falls.</param>
    ''' <returns>Start of month date - ie 1st at 00:00:00 hours.</returns>
    <Extension()> _
    Public Function FirstDayOfMonth(referenceDate As Date) As Date
        Return Util.GetFirstDayOfMonth(referenceDate)
    End Function


    ''' <summary>
    ''' Generates a date intended to be used as the last day of the month.
    ''' If the actual day in the supplied date is not the last day, then a future date in the month is
    ''' generated. If, however, the day in the supplied date is the last day of the month, then reference date is returned... ie
    ''' A date representing the last day of the month is then returned.
    ''' </summary>
    ''' <param name="referenceDate">Date object from which the last date of that month
    ''' in which the referenceDate falls.</param>
    ''' <returns>End of Month date - ie last date of month applicable to reference date.</returns>
    <Extension()> _
    Public Function LastDayOfMonth(referenceDate As Date) As Date
        Return Util.GetLastDayOfMonth(referenceDate)
    End Function

#End Region

#Region " List Extensions "
    ''' <summary>
    ''' Splits the source into consecutive batches of size items, with the remainder in the last
    ''' batch. For example, 5 items with size 2 give [1,2], [3,4], [5]. An empty source yields
    ''' nothing. size must be positive for the loop to end.
    ''' </summary>
    <Extension()>
    Public Iterator Function InBatches(Of T)(source As IEnumerable(Of T), size As Integer) As IEnumerable(Of IEnumerable(Of T))

        Dim index As Integer = 0
        While index < source.Count
            ' Each batch is a deferred Skip and Take over source, evaluated only when enumerated,
            ' so source must not change while batches are in use.
            Yield source.Skip(index).Take(size)
            index += size
        End While

    End Function


#End Region

End Module
