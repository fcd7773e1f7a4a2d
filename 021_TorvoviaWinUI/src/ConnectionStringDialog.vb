''' <summary>
''' Lets the user pick one of the named connections of the program's .config file. OK (or a
''' double-click on a name) ends the dialog with that name in ConnectionStringName.
''' </summary>
Public Class ConnectionStringDialog
    Inherits DevExpress.XtraEditors.XtraForm

    Private WithEvents lstConnections As New ListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False}
    Private ReadOnly pnlButtons As New Panel With {.Dock = DockStyle.Bottom, .Height = 40}
    Private WithEvents btnOK As New Button With {.Text = "&OK", .DialogResult = DialogResult.OK}
    Private ReadOnly btnCancel As New Button With {.Text = "&Cancel", .DialogResult = DialogResult.Cancel}

    Public Sub New(ByVal connectionStringNames As List(Of String))
        Text = "Select database connection"
        Size = New Size(400, 300)
        StartPosition = FormStartPosition.CenterScreen
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        lstConnections.Items.AddRange(connectionStringNames.ToArray())
        If lstConnections.Items.Count > 0 Then lstConnections.SelectedIndex = 0
        btnOK.SetBounds(210, 8, 75, 25)
        btnCancel.SetBounds(295, 8, 75, 25)
        pnlButtons.Controls.AddRange(New Control() {btnOK, btnCancel})
        Controls.AddRange(New Control() {lstConnections, pnlButtons})
        AcceptButton = btnOK
        CancelButton = btnCancel
    End Sub

    ''' <summary>
    ''' Selects the named connection when it is in the list; otherwise the selection stays.
    ''' </summary>
    Public Sub SetDefaultConnectionStringName(ByVal connectionStringName As String)
        Dim index As Integer = lstConnections.Items.IndexOf(connectionStringName)
        If index >= 0 Then lstConnections.SelectedIndex = index
    End Sub

    Public ReadOnly Property ConnectionStringName As String
        Get
            Return CStr(lstConnections.SelectedItem)
        End Get
    End Property

    Private Sub lstConnections_DoubleClick(sender As Object, e As EventArgs) Handles lstConnections.DoubleClick
        If lstConnections.SelectedItem IsNot Nothing Then
            DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub lstConnections_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstConnections.SelectedIndexChanged
        btnOK.Enabled = lstConnections.SelectedItem IsNot Nothing
    End Sub

End Class
