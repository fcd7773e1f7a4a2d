' Exports DevExpress reports to PDF in memory streams and emails them as attachments using the
' mail members inherited from EmailManager. A single report goes from the string-address overload,
' which turns the address text into a list, to the list overload, which may skip it and exports
' it, then to the private stream overload, which builds, sends and closes. EmailReports exports a
' whole list and sends it in one message. Both paths replace A4 or Letter with the registry's
' default paper size, then create the message, attach, send, and close the streams in that order.
Imports System.Drawing.Printing
Imports System.IO
Imports DorleZa.BusinessObjects
Imports Torvovia.Interfaces
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting

''' <summary>
''' class to send emails with attachments (reports)
''' DO NOT add forms, messageboxes etc to this class !!!
''' </summary>
''' <remarks></remarks>

Public Class ReportEmailer
    Inherits EmailManager
    Private _sysArgs As ISystemArguments

    Sub New(sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
        _sysArgs = sysArgs
    End Sub
    Public Sub EmailReport(ByVal report As XtraReport, ByVal title As String, ByVal body As String, ByVal subject As String,
                           ByVal toAddress As String, Optional fromAddress As String = "")

        Dim toAddressList As List(Of String) = CleanEmailAddresses(toAddress)

        EmailReport(report, title, body, subject, toAddressList, False, fromAddress)
    End Sub
    Public Sub EmailReport(ByVal report As XtraReport, ByVal title As String,
                           ByVal body As String, ByVal subject As String,
                           ByVal toAddress As List(Of String), Optional bulkSend As Boolean = False, Optional fromAddress As String = "")
        ' Sending goes ahead when bulkSend is set, when there is no data source, or when the data
        ' table has at least one row; a table with zero rows sends nothing and raises no error.
        If bulkSend OrElse report.DataSource Is Nothing OrElse CType(report.DataSource, DataTable).Rows.Count <> 0 Then
            ' Only A4 and Letter are replaced by the registry default; any other paper size stays
            ' as set on the report.
            If report.PaperKind = System.Drawing.Printing.PaperKind.A4 OrElse report.PaperKind = System.Drawing.Printing.PaperKind.Letter Then
                ' use chosen default paper size
                report.PaperKind = Registry.AppReg(_sysArgs).DefaultPaperKind
            End If
            Dim memstream As MemoryStream = New MemoryStream
            report.ExportToPdf(memstream)

            EmailReport(memstream, title, body, subject, toAddress, fromAddress)
        End If
    End Sub

    Public Sub EmailReports(ByVal reports As List(Of XtraReport), ByVal body As String, ByVal subject As String,
                           ByVal toAddress As List(Of String), Optional fromAddress As String = "", Optional bccAddress As String = "")
        'send a list of reports

        Dim attachments As New List(Of Tuple(Of Stream, String, String))
        ' The default paper size is read once and reused for every report in the loop.
        Dim defaultPaperKind As PaperKind = Registry.AppReg(_sysArgs).DefaultPaperKind

        For Each rpt As XtraReport In reports
            If rpt.PaperKind = System.Drawing.Printing.PaperKind.A4 OrElse rpt.PaperKind = System.Drawing.Printing.PaperKind.Letter Then
                ' use chosen default paper size
                rpt.PaperKind = defaultPaperKind
            End If

            Dim memstream As MemoryStream = New MemoryStream
            Try
                rpt.ExportToPdf(memstream)

                ' Attachment names come from each report's Name, so two reports with the same Name
                ' give attachments with the same file name.
                attachments.Add(New Tuple(Of Stream, String, String)(memstream, rpt.Name & ".pdf", "application/pdf"))
            Catch ex As Exception
                ' The error is logged and rethrown, so if any export fails no message is created
                ' or sent.
                LogErrorToFile(String.Format("Export to PDF: {0}", ex.Message))

                Throw ex
            End Try

        Next

        'create the email
        CreateMailMessage(toAddress, body, subject, fromAddress, bccAddress, False)

        AddAttachments(attachments)

        SendMailMessage()

        ' Streams are closed only after SendMailMessage returns, because the attachments were
        ' built from them.
        For Each attachment As Tuple(Of Stream, String, String) In attachments
            attachment.Item1.Close()
        Next
    End Sub

    Private Sub EmailReport(ByVal memstream As Stream, ByVal title As String, ByVal body As String, ByVal subject As String,
                           ByVal toAddress As List(Of String), Optional fromAddress As String = "")
        'create the email
        CreateMailMessage(toAddress, body, subject, fromAddress, "", False)

        AddAttachment(New Tuple(Of Stream, String, String)(memstream, title & ".pdf", "application/pdf"))

        SendMailMessage()

        memstream.Close()
    End Sub

    ''' <summary>
    ''' Appends a timestamped line to _loggingPath only when _errorLogging is set.
    ''' </summary>
    Private Sub LogErrorToFile(ByVal errorMessage As String)
        If _errorLogging Then
            Using sw As New StreamWriter(_loggingPath, True)
                sw.WriteLine(DateTime.Now.ToString() + " - " + errorMessage)
            End Using
        End If
    End Sub


End Class
