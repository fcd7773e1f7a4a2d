' Shows a modal dialog for an error, warning or information message, with an icon, a title label
' and a details text box. Callers go through the ShowDialog overloads or the shared
' ShowErrorDialog helpers, which fill ErrorTitle and ErrorMessage before setting
' ErrorDisplayStyle, whose setter picks the icon, size and control visibility. For error dialogs,
' the Details button switches between collapsed and expanded layouts, with _State tracking which
' one is current. For warning and information dialogs, a flag makes the next paint of the details
' box measure the text and resize the form to fit.
Imports System.Windows.Forms


Public Class ErrorHandlerForm

    Private Enum ErrorMessageStateEnum

        Showing = 0

        Hiding = 1

    End Enum

    ''' <summary>
    ''' Starts as Hiding, so the first Details click expands the dialog.
    ''' </summary>
    Private _State As ErrorMessageStateEnum = ErrorMessageStateEnum.Hiding

    Private ReadOnly mExpandedSize As New System.Drawing.Size(424, 300)

    Private Sub btnDetails_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDetails.Click

        Select Case _State

            Case ErrorMessageStateEnum.Showing

                btnDetails.Text = "Details >>"

                _State = ErrorMessageStateEnum.Hiding

                ' Collapsing returns to MinimumSize with a fixed border, so the collapsed dialog
                ' cannot be resized by the user.
                Me.Size = Me.MinimumSize

                Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle

                btnCopyToClipboard.Visible = False

                txtDetails.Visible = False

            Case ErrorMessageStateEnum.Hiding

                btnDetails.Text = "<< Details"

                _State = ErrorMessageStateEnum.Showing

                Me.Size = mExpandedSize

                Me.FormBorderStyle = FormBorderStyle.Sizable

                btnCopyToClipboard.Visible = True

                txtDetails.Visible = True

                ' Computed after the form has been resized, so it uses the copy button's position
                ' at that point.
                txtDetails.Height = CalcDetailsHeight()

        End Select

    End Sub

    ''' <summary>
    ''' Height that fills the gap from the top of the details box to 5 pixels above the copy button,
    ''' e.g. button Y 240 and box Y 60 give 175.
    ''' </summary>
    Private Function CalcDetailsHeight() As Integer

        Return btnCopyToClipboard.Location.Y - 5 - txtDetails.Location.Y

    End Function

    Private mErrorDisplayStyle As Torvovia.Interfaces.IRenreLorError.ErrorDisplayStyle

    ''' <summary>
    ''' The setter runs after the text has been set, so Select(0, 0) and the paint-time measurement
    ''' see the final message. Warning and information styles replace the title and set
    ''' mCalcDetailHeight.
    ''' </summary>
    Private Property ErrorDisplayStyle() As Torvovia.Interfaces.IRenreLorError.ErrorDisplayStyle
        Get
            Return mErrorDisplayStyle
        End Get
        Set(ByVal value As Torvovia.Interfaces.IRenreLorError.ErrorDisplayStyle)
            mErrorDisplayStyle = value
            Select Case value
                Case Interfaces.IRenreLorError.ErrorDisplayStyle.Error_Dialog
                    PicImage.Image = ImageCollection1.Images(0)
                    btnDetails.Visible = True
                    Me.Size = New System.Drawing.Size(424, 101)
                Case Interfaces.IRenreLorError.ErrorDisplayStyle.Warning_Dialog
                    btnDetails.Visible = False
                    ErrorTitle = "Data Validation Error"
                    PicImage.Image = ImageCollection1.Images(1)
                    txtDetails.Visible = True
                    mCalcDetailHeight = True
                    txtDetails.Select(0, 0)
                    btnClose.Focus()
                Case Interfaces.IRenreLorError.ErrorDisplayStyle.Information_dialog
                    btnDetails.Visible = False
                    ErrorTitle = "Information"
                    PicImage.Image = ImageCollection1.Images(2)
                    txtDetails.Visible = True
                    Me.Size = New System.Drawing.Size(424, 297)
                    mCalcDetailHeight = True
                    txtDetails.Select(0, 0)
                    btnClose.Focus()
            End Select
        End Set
    End Property

    ''' <summary>
    ''' The message becomes szReceivedMessage alone when e is Nothing, e.ToString alone when
    ''' szReceivedMessage is Nothing, and otherwise both joined by a newline. Only Error_Dialog also
    ''' uses szReceivedMessage as the title.
    ''' </summary>
    Public Overloads Function ShowDialog(ByVal e As Exception, ByVal errStyle As Torvovia.Interfaces.IRenreLorError.ErrorDisplayStyle, Optional ByVal szReceivedMessage As String = Nothing) As System.Windows.Forms.DialogResult
        Select Case errStyle
            Case Interfaces.IRenreLorError.ErrorDisplayStyle.Error_Dialog
                ErrorTitle = szReceivedMessage
                If e Is Nothing Then
                    ErrorMessage = szReceivedMessage
                Else
                    If Not szReceivedMessage Is Nothing Then
                        ErrorMessage = (szReceivedMessage + Constants.vbNewLine & e.ToString)
                    Else
                        ErrorMessage = e.ToString
                    End If
                End If
            Case Else
                If e Is Nothing Then
                    ErrorMessage = szReceivedMessage
                Else
                    If Not szReceivedMessage Is Nothing Then
                        ErrorMessage = (szReceivedMessage + Constants.vbNewLine & e.ToString)
                    Else
                        ErrorMessage = e.ToString
                    End If
                End If
        End Select
        ' Applied after ErrorMessage so the style's layout works on the final text.
        ErrorDisplayStyle = errStyle
        Return MyBase.ShowDialog()
    End Function
    ''' <summary>
    ''' Message-only form, passing no exception, so the text is szReceivedMessage alone.
    ''' </summary>
    Public Overloads Function ShowDialog(ByVal szReceivedMessage As String, ByVal errStyle As Torvovia.Interfaces.IRenreLorError.ErrorDisplayStyle) As System.Windows.Forms.DialogResult
        Return Me.ShowDialog(Nothing, errStyle, szReceivedMessage)
    End Function
    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub ErrorHandlerForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The window caption is always the application's product name; the per-error text goes in
        ' lblMain.
        Me.Text = Windows.Forms.Application.ProductName
    End Sub

    Private Sub btnCopyToClipboard_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCopyToClipboard.Click
        My.Computer.Clipboard.SetText(txtDetails.Text)
    End Sub

    ' Displays the specified error message in a dialog

    Public Overloads Shared Sub ShowErrorDialog(ByVal title As String, ByVal errorMessage As String)
        ' Calls the inherited parameterless ShowDialog, so ErrorDisplayStyle is never set and the
        ' designer layout stays. The form is disposed afterwards because a form shown modally is
        ' not disposed by closing.
        Dim form As New ErrorHandlerForm
        form.ErrorTitle = title
        form.ErrorMessage = errorMessage
        form.ShowDialog()
        form.Dispose()
    End Sub

    ' Displays the message and exception in a dialog

    Public Overloads Shared Sub ShowErrorDialog(ByVal messageToUser As String, ByVal ex As Exception)
        Dim form As ErrorHandlerForm
        form = New ErrorHandlerForm
        form.ErrorTitle = messageToUser
        form.ErrorMessage = ex.Message + Environment.NewLine + Environment.NewLine _
         + ex.StackTrace
        If Not ex.InnerException Is Nothing Then
            form.ErrorMessage += Environment.NewLine + "Inner Exception: " _
             + ex.InnerException.Message + Environment.NewLine + ex.InnerException.StackTrace
        End If
        ' With Error_Dialog style, ShowDialog sets both the title and the message from
        ' messageToUser and ex.
        form.ShowDialog(ex, Interfaces.IRenreLorError.ErrorDisplayStyle.Error_Dialog, messageToUser)
        form.Dispose()
    End Sub

    ' Displays the exception in a dialog

    Public Overloads Shared Sub ShowErrorDialog(ByVal ex As Exception)
        ' ex must not be Nothing, because its Message is read to become the title.
        ShowErrorDialog(ex.Message, ex)
    End Sub


    ''' <summary>
    ''' Stored only in lblMain.Text, with no separate field.
    ''' </summary>
    Public Property ErrorTitle() As String
        Get
            Return lblMain.Text
        End Get
        Set(ByVal Value As String)
            lblMain.Text = Value
        End Set
    End Property
    ''' <summary>
    ''' Stored only in txtDetails.Text, so the copy button copies exactly this value.
    ''' </summary>
    Public Property ErrorMessage() As String
        Get
            Return txtDetails.Text
        End Get
        Set(ByVal Value As String)
            txtDetails.Text = Value
        End Set
    End Property

    ''' <summary>
    ''' Form height is the box top plus the height plus 80, and the box gets 13 extra. For example,
    ''' Top 40 and 150 give a 270-pixel form and a 163-pixel box.
    ''' </summary>
    Private Sub ErrorMessageResize(ByVal recommendedHeight As Integer)
        mCalcDetailHeight = False  ' Prevent recursive calls in method.
        Me.Height = txtDetails.Top + recommendedHeight + 80
        txtDetails.Height = recommendedHeight + 13
    End Sub


    'Get the size of the textbox it needs and adjust the dialog to fit it.

    Private mCalcDetailHeight As Boolean

    ''' <summary>
    ''' Measures the text wrapped at the box width and caps it at 200. A 320-pixel measurement
    ''' becomes 200, while 90 stays 90. The resize clears the flag, so later paints do nothing.
    ''' </summary>
    Private Sub txtDetails_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles txtDetails.Paint
        If mCalcDetailHeight Then
            Dim maxheight As Integer
            Dim measure As SizeF = e.Graphics.MeasureString(txtDetails.Text, txtDetails.Font, txtDetails.Width)
            If measure.Height > 200 Then
                maxheight = 200
            Else
                maxheight = CInt(measure.Height)
            End If
            ErrorMessageResize(maxheight)
        End If
    End Sub
End Class
