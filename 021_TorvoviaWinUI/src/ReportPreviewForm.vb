Imports System.IO
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports Torvovia.Interfaces

''' <summary>
''' Preview of a printed document (a report, or the printing system of a grid or chart link):
''' shows the document's text with Print and Export buttons. ExportReport and EmailReport work
''' without showing the form.
''' </summary>
Public Class ReportPreviewForm
    Inherits BaseForms.BaseForm

    Public ReadOnly PrintableComponentLink1 As New PrintableComponentLink
    Private mPrintingSystem As PrintingSystemBase
    Private mPrinterName As String
    Private ReadOnly txtDocument As New TextBox With {.Dock = DockStyle.Fill, .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .WordWrap = False, .Font = New Font(FontFamily.GenericMonospace, 9)}
    Private ReadOnly pnlButtons As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 34}
    Private WithEvents btnPrint As New Button With {.Text = "&Print"}
    Private WithEvents btnExport As New Button With {.Text = "&Export"}

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal formIcon As Icon)
        mSysArgs = sysArgs
        If formIcon IsNot Nothing Then Me.Icon = formIcon
        Size = New Size(900, 700)
        pnlButtons.Controls.AddRange(New Control() {btnPrint, btnExport})
        Controls.AddRange(New Control() {txtDocument, pnlButtons})
    End Sub

    Public Property ReportName As String
        Get
            Return Text
        End Get
        Set(value As String)
            Text = value
        End Set
    End Property

    ''' <summary>
    ''' The document shown; a link's PrintingSystem also becomes PrintableComponentLink1's.
    ''' </summary>
    Public Property PrintingSystem As PrintingSystemBase
        Get
            Return mPrintingSystem
        End Get
        Set(value As PrintingSystemBase)
            mPrintingSystem = value
            If TypeOf value Is DevExpress.XtraPrinting.PrintingSystem Then PrintableComponentLink1.PrintingSystem = CType(value, DevExpress.XtraPrinting.PrintingSystem)
        End Set
    End Property

    ''' <summary>
    ''' Builds the report and shows it; Print sends it to printerName (the default printer when
    ''' empty).
    ''' </summary>
    Public Sub OpenForm(ByVal rpt As XtraReport, ByVal title As String, ByVal printerName As String, ByVal modal As Boolean)
        rpt.CreateDocument()
        Me.PrintingSystem = rpt.PrintingSystem
        Me.ReportName = title
        mPrinterName = printerName
        If modal Then
            ShowDialog()
        Else
            Show()
        End If
    End Sub

    Private Sub ReportPreviewForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        If mPrintingSystem Is Nothing Then Exit Sub
        Using stream As New MemoryStream
            mPrintingSystem.ExportToText(stream)
            txtDocument.Text = System.Text.Encoding.UTF8.GetString(stream.ToArray()).Replace(vbLf, vbCrLf)
        End Using
    End Sub

    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        Try
            mPrintingSystem.Print(mPrinterName)
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub btnExport_Click(sender As Object, e As EventArgs) Handles btnExport.Click
        Try
            ExportPrintingSystem(mPrintingSystem, ReportName)
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the report and saves it to a file the user picks; the extension picks the format.
    ''' </summary>
    Public Sub ExportReport(ByVal rpt As XtraReport)
        rpt.CreateDocument()
        ExportPrintingSystem(rpt.PrintingSystem, rpt.DisplayName)
    End Sub

    Private Shared Sub ExportPrintingSystem(ByVal ps As PrintingSystemBase, ByVal fileName As String)
        Using dialog As New SaveFileDialog With {.FileName = fileName, .Filter = "PDF File (*.pdf)|*.pdf|Excel File (*.xlsx)|*.xlsx|CSV File (*.csv)|*.csv|Html File (*.htm)|*.htm|Plain Text (*.txt)|*.txt"}
            If dialog.ShowDialog() <> DialogResult.OK Then Exit Sub
            Select Case Path.GetExtension(dialog.FileName).ToLower()
                Case ".pdf" : ps.ExportToPdf(dialog.FileName)
                Case ".xlsx" : ps.ExportToXlsx(dialog.FileName)
                Case ".csv" : ps.ExportToCsv(dialog.FileName)
                Case ".htm", ".html" : ps.ExportToHtml(dialog.FileName)
                Case Else : ps.ExportToText(dialog.FileName)
            End Select
        End Using
    End Sub

    ''' <summary>
    ''' Opens the e-mail form with the report attached as a PDF and its title as the subject.
    ''' </summary>
    Public Shared Sub EmailReport(ByVal sysArgs As ISystemArguments, ByVal rpt As XtraReport, ByVal title As String, ByVal formIcon As Icon)
        Dim pdfFile As String = Path.Combine(Path.GetTempPath(), String.Join("_", title.Split(Path.GetInvalidFileNameChars())) & ".pdf")
        rpt.CreateDocument()
        rpt.PrintingSystem.ExportToPdf(pdfFile)
        ' The form is modal; disposing the message then lets the next e-mail write the file again.
        Using message As New System.Net.Mail.MailMessage With {.Subject = title}
            message.Attachments.Add(New System.Net.Mail.Attachment(pdfFile))
            Dim form As New EmailForm(sysArgs)
            If formIcon IsNot Nothing Then form.Icon = formIcon
            form.OpenForm(sysArgs.AppUserId, message, True)
        End Using
    End Sub

End Class
