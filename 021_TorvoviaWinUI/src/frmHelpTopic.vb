' Lets a user link the form named by FQFN to a page in a compiled help file and record that help
' file's name and base URL. Load fills the fields from Help.GetHelpTopicEntry and
' Help.GetHelpFileEntry. Save validates the input and passes a HelpTopic to Help.MakeTopicEntry,
' while the details button sends a HelpFile to Help.MakeHelpFileEntry. mState and ResizeForm
' switch the form between a short layout and a tall one that shows the help file fields.
' OnHelpRequested, which F1 or the test button calls, opens the stored file at the stored page.
Imports System.Text

Public Class frmHelpTopic
    Public FQFN As String
    ''' <summary>
    ''' Starts as Hiding, so the first ResizeForm call switches to Showing and the 288-pixel-high
    ''' layout.
    ''' </summary>
    Private mState As HelpFileDetails = HelpFileDetails.Hiding

    Private Enum HelpFileDetails
        Showing
        Hiding
    End Enum

    Sub New(ByVal szFQFN As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' VB treats a string compared with Nothing as empty, so null, empty and whitespace-only
        ' names all fall back to this form's own type name.
        If szFQFN <> Nothing AndAlso szFQFN.Trim <> "" Then
            FQFN = szFQFN
        Else
            FQFN = Me.GetType().ToString
        End If
    End Sub

    Private Sub frmHelpTopic_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        lblFormName.Text = FQFN
        lblHelpDescription.Text = HelpDescription()

        Dim objTopic As HelpTopic
        objTopic = Help.GetHelpTopicEntry(FQFN)

        ' The page box is filled only when the stored topic has a non-empty PageName; otherwise it
        ' keeps its existing text.
        If Not objTopic.PageName Is Nothing AndAlso Not objTopic.PageName = "" Then
            txtPageName.Text = objTopic.PageName
        End If
        Dim objHelpFile As HelpFile
        objHelpFile = Help.GetHelpFileEntry()
        txtHelpFileName.Text = objHelpFile.Name
        txtHelpFileUrl.Text = objHelpFile.URL

    End Sub


    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

        ' The page name is checked before the help file name. A missing file name opens the
        ' details area only when it is collapsed, because ResizeForm toggles and would otherwise
        ' hide it.
        If txtPageName.Text.Trim.Length > 0 Then

            If txtHelpFileName.Text.Trim = "" Then
                MessageBox.Show("Please enter a help file name.", "Help Topic Assistant", _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Information)
                If mState <> HelpFileDetails.Showing Then
                    ResizeForm()
                End If
                txtHelpFileName.Focus()
                Exit Sub
            End If
            ' Only the trimmed page name and FQFN are stored here; the help file name is saved
            ' only through btnHelpFileDetails.
            Help.MakeTopicEntry(New HelpTopic(Trim(txtPageName.Text), Me.FQFN))
            Me.Close()
        Else
            MessageBox.Show("Please enter a valid topic page name.", "Help Topic Assistant", _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Information)
            txtPageName.Focus()
        End If

    End Sub


    ''' <summary>
    ''' Escape on key up closes the form from any of these controls, and the KeyDown handler below
    ''' also closes it from the form itself.
    ''' </summary>
    Private Sub frmHelpTopic_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp, btnCancel.KeyUp, lblFormName.KeyUp, Label1.KeyUp, lblTopic.KeyUp, txtPageName.KeyUp
        If e.KeyCode = Windows.Forms.Keys.Escape Then
            Me.Close()
        End If
    End Sub
    Private Sub frmHelpTopic_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Escape Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Nothing opens unless a help file name is stored. With a page name, the target is URL plus
    ''' page, so "HelpFile.chm::/HelpFile_rtf/" and "Welcome.htm" give
    ''' "HelpFile.chm::/HelpFile_rtf/Welcome.htm". The base method is never called, so HelpRequested
    ''' handlers do not run.
    ''' </summary>
    Protected Overrides Sub OnHelpRequested(ByVal hevent As System.Windows.Forms.HelpEventArgs)

        Try
            Dim objHelpFile As HelpFile
            objHelpFile = Help.GetHelpFileEntry()

            If Not objHelpFile.Name Is Nothing AndAlso Not objHelpFile.Name = "" Then
                Dim objTopic As HelpTopic
                objTopic = Help.GetHelpTopicEntry(FQFN)

                If Not objTopic.PageName Is Nothing AndAlso Not objTopic.PageName = "" Then
                    System.Windows.Forms.Help.ShowHelp(Me, objHelpFile.Name, HelpNavigator.Topic, objHelpFile.URL & objTopic.PageName)
                    hevent.Handled = True
                Else
                    System.Windows.Forms.Help.ShowHelp(Me, objHelpFile.Name)
                End If
            End If
        Catch ex As Exception

            ' Any failure to read the entries or open help appears in a message box instead of
            ' leaving the method.
            MessageBox.Show(ex.Message)

        End Try

    End Sub

    Private Sub btnHelpFileDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelpFileDetails.Click
        ' The raw text of both boxes is stored, without trimming or a blank check.
        Help.MakeHelpFileEntry(New HelpFile(txtHelpFileName.Text, txtHelpFileUrl.Text))
    End Sub

    Private Sub btnShowHelpFileDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowHelpFileDetails.Click
        ResizeForm()
    End Sub
    Private Sub ResizeForm()
        ' Each call flips mState and keeps the width at 560 px while the height alternates between
        ' 120 and 288.
        Select Case mState
            Case HelpFileDetails.Showing
                btnShowHelpFileDetails.Text = "Show H&elp File Details >>"
                mState = HelpFileDetails.Hiding
                Me.Size = New System.Drawing.Size(560, 120)

            Case HelpFileDetails.Hiding
                btnShowHelpFileDetails.Text = "Hide H&elp File Details <<"
                mState = HelpFileDetails.Showing
                Me.Size = New System.Drawing.Size(560, 288)
        End Select
    End Sub

    Private Function HelpDescription() As String
        Dim text As New StringBuilder()
        text.Append("Help file details specify the name of the ‘chm’ file and the full ‘url’. ")
        text.Append("For example, if the chm file is called ‘Help’, the chm file name should be help.chm." & vbCrLf & vbCrLf)
        text.Append("To determine the full url, right click a topic in the help file and select 'Jump to Url’.")
        text.Append(" The full url is listed below the ‘Current url’ label. The full url should be the path to the page and should not include the physical path to the ")
        text.Append("chm or the page name. " & vbCrLf & "For example, the full url from 'HelpFile.chm::/HelpFile_rtf/Welcome.htm’ is")
        text.Append(" ‘HelpFile.chm::/HelpFile_rtf/’ (leave blank for no common root folder)")

        Return text.ToString()
    End Function

    Private Sub BtnTestHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnTestHelp.Click
        ' Builds help arguments at the current mouse position and calls the override directly, so
        ' the stored entries can be tested as F1 would use them.
        Dim helpArgs As New HelpEventArgs(System.Windows.Forms.Control.MousePosition)
        Me.OnHelpRequested(helpArgs)
    End Sub
End Class
