Imports Torvovia.Interfaces
Imports Torvovia.WinUI.BaseForms

''' <summary>
''' The application's settings pages: every ISettingsUI in the loaded assemblies that is not
''' Hidden, shown one at a time beside the list of their names. OK validates every page, then
''' saves them all; Cancel saves nothing.
''' </summary>
Public Class ApplicationSettingsForm
    Inherits BaseForm

    Private WithEvents lstPages As New ListBox With {.Dock = DockStyle.Left, .Width = 180, .IntegralHeight = False}
    Private ReadOnly pnlPage As New Panel With {.Dock = DockStyle.Fill}
    Private ReadOnly pnlButtons As New Panel With {.Dock = DockStyle.Bottom, .Height = 40}
    Private WithEvents btnOK As New Button With {.Text = "&OK", .Anchor = AnchorStyles.Top Or AnchorStyles.Right}
    Private WithEvents btnCancel As New Button With {.Text = "&Cancel", .Anchor = AnchorStyles.Top Or AnchorStyles.Right, .DialogResult = DialogResult.Cancel}
    Private ReadOnly mPages As New List(Of ISettingsUI)

    Public Sub New(ByVal sysArgs As ISystemArguments)
        mSysArgs = sysArgs
        Text = "Settings"
        Size = New Size(900, 600)
        StartPosition = FormStartPosition.CenterParent
        btnOK.SetBounds(pnlButtons.Width - 170, 8, 75, 25)
        btnCancel.SetBounds(pnlButtons.Width - 85, 8, 75, 25)
        pnlButtons.Controls.AddRange(New Control() {btnOK, btnCancel})
        Controls.AddRange(New Control() {pnlPage, lstPages, pnlButtons})
        AcceptButton = btnOK
        CancelButton = btnCancel
    End Sub

    ''' <summary>
    ''' Loads every settings page and shows the one named settingsName (the first when empty or
    ''' not found), as a dialog when modal is True.
    ''' </summary>
    Public Sub OpenForm(ByVal settingsName As String, ByVal modal As Boolean)
        For Each asm As Reflection.Assembly In AppDomain.CurrentDomain.GetAssemblies()
            Dim types As Type()
            Try
                types = asm.GetTypes()
            Catch ex As Reflection.ReflectionTypeLoadException
                types = ex.Types.Where(Function(t) t IsNot Nothing).ToArray()
            End Try
            For Each t As Type In types
                If t.IsAbstract OrElse Not GetType(ISettingsUI).IsAssignableFrom(t) OrElse t.GetConstructor(Type.EmptyTypes) Is Nothing Then Continue For
                ' The parameterless instance is only the factory for the page bound to mSysArgs.
                Dim factory As ISettingsUI = CType(Activator.CreateInstance(t), ISettingsUI)
                Dim page As ISettingsUI = factory.CreateInstance(mSysArgs)
                If TypeOf factory Is IDisposable Then CType(factory, IDisposable).Dispose()
                If page Is Nothing OrElse page.Hidden Then Continue For
                page.Init(pnlPage)
                CType(page, Control).Visible = False
                page.LoadSettings()
                mPages.Add(page)
                lstPages.Items.Add(page.SettingsName)
            Next
        Next
        If mPages.Count > 0 Then
            lstPages.SelectedIndex = Math.Max(0, lstPages.Items.IndexOf(settingsName))
        End If
        If modal Then
            ShowDialog()
        Else
            Show()
        End If
    End Sub

    Private Sub lstPages_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstPages.SelectedIndexChanged
        For i As Integer = 0 To mPages.Count - 1
            CType(mPages(i), Control).Visible = (i = lstPages.SelectedIndex)
        Next
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Try
            ' A page that fails validation is brought forward and nothing is saved.
            For i As Integer = 0 To mPages.Count - 1
                If Not mPages(i).ValidateSettings(True) Then
                    lstPages.SelectedIndex = i
                    Exit Sub
                End If
            Next
            For Each page As ISettingsUI In mPages
                If page.SaveSettings() Then page.AfterSaveSettings()
            Next
            DialogResult = DialogResult.OK
            Close()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Close()
    End Sub

End Class
