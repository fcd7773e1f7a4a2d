' Mails a report as a PDF attachment through SendGridSender, using the addresses, subject and body
' typed into the dialog. The constructors set the PDF stream in one of two ways: one exports the
' given report to PDF into a new stream, and the other takes a stream the caller supplies. When
' Send is clicked, the stream is rewound and read to the end. Its bytes are Base64-encoded and
' attached as the report name plus ".pdf". The dialog then closes with OK, and any error is shown
' in a message box.
Imports Torvovia.Core
Imports Torvovia.Interfaces

Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraEditors
Imports System.IO
Imports System.Windows.Forms

Public Class EmailDetailDialog
  Private _ms As MemoryStream
  Private _reportName As String

  Public Sub New(report As XtraReport, reportName As String)

    ' This call is required by the designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
    Me._ms = New MemoryStream
    report.ExportToPdf(Me._ms)
    Me._reportName = reportName

  End Sub

  ''' <summary>
  ''' The dialog takes ownership of the passed stream: it is disposed after sending and again when
  ''' the form is disposed.
  ''' </summary>
  Public Sub New(ms As MemoryStream, reportName As String)

    ' This call is required by the designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
    Me._ms = ms
    Me._reportName = reportName
  End Sub

  Property ToAddress() As String
    Get
      Return Me.txtTo.EditValue
    End Get
    Set(ByVal value As String)
      Me.txtTo.EditValue = value
    End Set
  End Property
  Property FromAddress() As String
    Get
      Return Me.txtFrom.EditValue
    End Get
    Set(ByVal value As String)
      Me.txtFrom.EditValue = value
    End Set
  End Property
  Property Subject() As String
    Get
      Return Me.txtSubject.EditValue
    End Get
    Set(ByVal value As String)
      Me.txtSubject.EditValue = value
    End Set
  End Property
  Property Body() As String
    Get
      Return Me.MemoEdit1.EditValue
    End Get
    Set(ByVal value As String)
      Me.MemoEdit1.EditValue = value
    End Set
  End Property

  Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
    Me.DialogResult = DialogResult.Cancel
    Me.Close()
  End Sub
  Private Sub btnSend_Click(sender As Object, e As EventArgs) Handles btnSend.Click
    Try
      Dim mailSender As New SendGridSender

      Dim textBody As String

      ' An empty memo can give Nothing, so an empty string is sent instead.
      If Body Is Nothing Then
        textBody = String.Empty
      Else
        textBody = Body
      End If
      ' Recipients are split on semicolons, so "a@x;b@y" becomes two addresses; an empty To box
      ' makes this throw, which the Catch below reports.
      mailSender.CreateMailMessage(FromAddress, Subject, textBody, ToAddress.Split(";"c).ToList, "")

      Using Me._ms
        ' Rewinding is needed because ExportToPdf leaves the position at the end; without it
        ' ReadByte would return -1 at once and attach nothing.
        Me._ms.Seek(0, SeekOrigin.Begin)

        Dim bytes As New List(Of Byte)
        Dim byte_int As Integer

        ' ReadByte gives 0 to 255 per byte and -1 at the end of the stream, which stops the loop.
        Do
          byte_int = Me._ms.ReadByte()
          'Add the byte to the byte array
          If byte_int > -1 Then
            bytes.Add(CType(byte_int, Byte))
          End If
        Loop While byte_int <> -1

        Dim byteBase64 As String
        byteBase64 = Convert.ToBase64String(bytes.ToArray())
        mailSender.AddAttachment(Me._reportName & ".pdf", byteBase64, "application/pdf")

      End Using

      Dim result As IMethodResult

      result = mailSender.SendMailMessage()

      If result.Result <> IMethodResult.MethodResultStatus.Success Then
        XtraMessageBox.Show(result.ErrorMessage)
      End If
    Catch ex As Exception
      XtraMessageBox.Show(ex.Message)
    Finally
      ' OK is set even after an error, so an OK result does not prove the mail was sent.
      Me.DialogResult = DialogResult.OK
      Me.Close()
    End Try
  End Sub

  Private Sub EmailDetailDialog_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
    ' MemoryStream allows Dispose more than once, so the earlier Using block does not clash with
    ' this call.
    Me._ms.Dispose()
  End Sub

  Private Sub EmailDetailDialog_Shown(sender As Object, e As EventArgs) Handles Me.Shown
    Me.txtTo.Focus()
  End Sub
End Class
