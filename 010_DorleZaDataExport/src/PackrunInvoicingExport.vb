' Produces a CSV invoice file for one packrun invoice period. The file has a HEAD line with period
' details and the GST and gross totals, followed by LINE rows for throughput charges and then
' packaging charges. Export stores the period id that the PackrunInvoicePeriod property and the
' fetch helpers read, so it must be set before they run. The output-folder setting can hold
' several folders on separate lines; the file is written to the first folder and copied to the
' rest. The gross total is passed ByRef through both line builders, so the header, although
' written first, carries totals from all lines.
Imports System.Data.Common
Imports System.IO
Imports System.Text.RegularExpressions
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.Core.Data
Imports DorleZa.BusinessObjects
Public Class PackrunInvoicingExport

#Region " Private variables "

    Private _sysArgs As ISystemArguments
    Private _gstMode As GSTModeHelper.GSTMode
    Private _packrunInvoicePeriodId As Integer
    Private _packrunInvoicePeriod As PackrunInvoicePeriod

#End Region

#Region " Constructors "

    Public Sub New(sysArgs As ISystemArguments)

        _sysArgs = sysArgs

        _gstMode = GSTModeHelper.GetGstMode(sysArgs)

    End Sub

#End Region

#Region " Public functions "

    Public Function Export(ByVal packrunInvoicePeriodId As Integer) As IMethodResult
        ' Ids of zero or less are rejected here, so the stored period id is positive whenever an
        ' export runs.
        If packrunInvoicePeriodId <= 0 Then
            Return New MethodResult(MethodResultStatus.VerificationFailed, "Unable to find sales invoice, cannot produce Accredo csv file.")
        End If
        _packrunInvoicePeriodId = packrunInvoicePeriodId
        Return ExportPackrunInvoicePeriod()
    End Function

#End Region

#Region " Public properties "

    ''' <summary>
    ''' Caches one period record and reloads it whenever its ID differs from the stored id; an id of
    ''' 0 gives a blank new record. If opening fails, the cache is cleared and an
    ''' ApplicationException is thrown, which the export's catch turns into a failed result.
    ''' </summary>
    Public ReadOnly Property PackrunInvoicePeriod As PackrunInvoicePeriod
        Get
            If _packrunInvoicePeriod Is Nothing Then
                _packrunInvoicePeriod = New PackrunInvoicePeriod(_sysArgs)
                _packrunInvoicePeriod.AddNew()
            End If
            With _packrunInvoicePeriod
                If CInt(.ID) <> _packrunInvoicePeriodId Then
                    If _packrunInvoicePeriodId = 0 Then
                        .AddNew()
                    Else
                        Dim methodResult As IMethodResult = .OpenRecord(_packrunInvoicePeriodId)
                        If methodResult.Result <> MethodResultStatus.Success Then
                            _packrunInvoicePeriod = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methodResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packrunInvoicePeriod
        End Get
    End Property

#End Region

#Region " Private functions "

    Private Function ExportPackrunInvoicePeriod() As IMethodResult
        Dim stwr As StreamWriter = Nothing
        Dim csvFilename As String
        Try
            ' Any stray line-feed left on an entry after splitting is stripped before that entry
            ' is used as a folder.
            Dim exportFolders As List(Of String) = AppReg(_sysArgs).PackrunInvoiceOutputFolder.Split(vbCrLf).ToList
            Dim defaultFilename As String = exportFolders(0)
            Dim exportFilename As String
            Dim grossTotal As Decimal
            Dim gstTotal As Decimal
            Dim throughputLines, packagingLines As List(Of String)
            ' Every folder is checked before anything is written, so one bad path stops the export
            ' without creating any file.
            For Each folder In exportFolders
                folder = folder.Replace(vbLf, "")
                If Not Directory.Exists(folder) Then
                    Return New MethodResult(MethodResultStatus.VerificationFailed, $"Unable to export, packrun invoice export path not valid:{vbCrLf}{folder}")
                End If
            Next
            ' For example, period number P/12-3 becomes P_12_3 followed by the date as yy-MM-dd.
            ' Two exports of the same period on the same day therefore share a name.
            defaultFilename = Path.Combine(defaultFilename, String.Format("{0}_{1}.csv", SanitisedString(PackrunInvoicePeriod.PeriodNumber), Now.ToString("yy-MM-dd")))
            stwr = New StreamWriter(defaultFilename)

            grossTotal = Nothing
            gstTotal = Nothing

            ' Both helpers add to grossTotal, so it must start at zero. Both calls must also run
            ' before GST and the header are computed.
            throughputLines = GetThroughputLines(grossTotal)
            packagingLines = GetPackagingLines(grossTotal)

            gstTotal = CalculateGst(grossTotal)

            With PackrunInvoicePeriod
                ' The header holds the period number, end date, start date, end date again, GST
                ' and gross, with the last two shown to six decimals.
                csvFilename = String.Join(",", "HEAD", .PeriodNumber, .EndDate.ToShortDateString, .StartDate.ToShortDateString,
                                .EndDate.ToShortDateString, gstTotal.ToString("0.000000"), grossTotal.ToString("0.000000"))
            End With

            stwr.WriteLine(csvFilename)

            For Each line As String In throughputLines
                stwr.WriteLine(line)
            Next

            For Each line As String In packagingLines
                stwr.WriteLine(line)
            Next

            stwr.Close()

            ' Copy any files to each destination that is not the default destination
            For i = 1 To exportFolders.Count - 1
                Dim folder As String = exportFolders(i).Replace(vbLf, "")
                exportFilename = Path.Combine(folder, String.Format("{0}_{1}.csv", SanitisedString(PackrunInvoicePeriod.PeriodNumber), Now.ToString("yy-MM-dd")))

                File.Copy(defaultFilename, exportFilename)
            Next

            Return New MethodResult(MethodResultStatus.Success, "Export csv successfully created at " & defaultFilename)


        Catch ex As Exception
            Return New MethodResult(ex)
        Finally
            ' Releases the file handle if an exception interrupts writing. Closing a writer that
            ' is already closed has no effect.
            If stwr IsNot Nothing Then stwr.Close()
            stwr = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Adds the Total column of the period's throughput rows to the caller's running gross, then
    ''' turns each row into a LINE record.
    ''' </summary>
    Private Function GetThroughputLines(ByRef totalGross As Decimal) As List(Of String)

        Dim throughputLines As New List(Of String)

        Dim throughputDt As DataTable = New PackrunInvoicePeriod(_sysArgs).FetchThroughputDataForExport(_packrunInvoicePeriodId)

        totalGross += Enumerable.Sum(throughputDt.AsEnumerable(), Function(dr) dr.NzDec("Total"))

        For Each dr As DataRow In throughputDt.Rows
            Dim line As String = InvoiceLine(dr)

            throughputLines.Add(line)
        Next

        Return throughputLines

    End Function

    Private Function GetPackagingLines(ByRef totalGross As Decimal) As List(Of String)

        Dim packagingLines As New List(Of String)

        Dim packagingDt As DataTable = New PackrunInvoicePeriod(_sysArgs).FetchPackagingDataForExport(_packrunInvoicePeriodId)

        totalGross += Enumerable.Sum(packagingDt.AsEnumerable(), Function(dr) dr.NzDec("Total"))

        For Each dr As DataRow In packagingDt.Rows
            Dim line As String = InvoiceLine(dr)

            packagingLines.Add(line)
        Next

        Return packagingLines

    End Function

    Private Function CalculateGst(gross As Decimal) As Decimal
        ' The rate is a percentage for the invoice date. For example, a gross of 1000 at a rate of
        ' 15 gives 1000 × 0.15 = 150, which stays unrounded until the header formats it.
        Dim rate As Decimal = (GSTRate.GetGSTRate(PackrunInvoicePeriod.InvoiceDate, _sysArgs)) / 100
        Return (gross * rate)
    End Function

    ''' <summary>
    ''' Quotes a value only when it contains a comma, quote or line break, and doubles any inner
    ''' quotes. For example, a"b becomes "a""b" and Red, Large becomes "Red, Large".
    ''' </summary>
    Private Function CsvField(value As String) As String
        If value Is Nothing Then Return value
        If value.IndexOfAny({","c, """"c, ControlChars.Cr, ControlChars.Lf}) >= 0 Then
            Return """" & value.Replace("""", """""") & """"
        End If
        Return value
    End Function

    Private Function InvoiceLine(dr As DataRow) As String
        ' The text fields pass through CsvField. Quantity uses default decimal formatting, while
        ' rate is fixed to six decimals.
        Return String.Join(",", "LINE", CsvField(dr.NzStr("Branch")), CsvField(dr.NzStr("VarietyCode")), CsvField(dr.NzStr("VarietyDescription")), CsvField(dr.NzStr("GradeCode")), CsvField(dr.NzStr("Code")), CsvField(dr.NzStr("Description")), dr.NzDec("Quantity"), dr.NzDec("Rate").ToString("0.000000"))
    End Function

    ''' <summary>
    ''' Replace invalid characters in dispatch number with underscore "_"
    ''' </summary>
    Private Function SanitisedString(ByRef dispatchNumber As String) As String

        Return New Regex("[\-/]").Replace(dispatchNumber, "_")

    End Function

#End Region

End Class
