''' <summary>
''' Asks for the name of the business the licence is for. BusinessName is the text entered; the
''' caller reads it only after OK.
''' </summary>
Public Class LicenceDialog
    Inherits DevExpress.XtraEditors.XtraForm

    Private ReadOnly lblBusinessName As New Label With {.Text = "Business name:", .AutoSize = True}
    Private WithEvents txtBusinessName As New TextBox
    ''' <summary>
    ''' OK starts disabled. TextChanged enables it only when the trimmed text is non-empty, so a
    ''' blank name cannot be confirmed. Its DialogResult closes the form when it is clicked.
    ''' </summary>
    Private WithEvents btnOK As New Button With {.Text = "&OK", .DialogResult = DialogResult.OK, .Enabled = False}
    Private ReadOnly btnCancel As New Button With {.Text = "&Cancel", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "Licence"
        ClientSize = New Size(380, 90)
        StartPosition = FormStartPosition.CenterScreen
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        lblBusinessName.Location = New Point(12, 15)
        txtBusinessName.SetBounds(110, 12, 258, 21)
        btnOK.SetBounds(212, 52, 75, 25)
        btnCancel.SetBounds(293, 52, 75, 25)
        Controls.AddRange(New Control() {lblBusinessName, txtBusinessName, btnOK, btnCancel})
        ' Enter maps to OK and Escape to Cancel.
        AcceptButton = btnOK
        CancelButton = btnCancel
    End Sub

    Public ReadOnly Property BusinessName As String
        Get
            ' Trim makes a name of only spaces count as empty, and the caller gets the name
            ' without its outer spaces.
            Return txtBusinessName.Text.Trim()
        End Get
    End Property

    Private Sub txtBusinessName_TextChanged(sender As Object, e As EventArgs) Handles txtBusinessName.TextChanged
        ' Goes through BusinessName, so enabling OK uses the same trimmed value that the caller
        ' will read.
        btnOK.Enabled = BusinessName.Length > 0
    End Sub

End Class
