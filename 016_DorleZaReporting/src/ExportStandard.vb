' Shows a form whose colour, size and early-colour fields are hidden when the given pack job turns
' those options off.
Imports DorleZa.ApplicationLogic
Imports DorleZa.BusinessObjects


Public Class ExportStandard

    Public Sub New(ByVal objPackJob As PackJob)
        InitializeComponent()

        ' InitializeComponent must run first, so the labels and text boxes exist before they are
        ' hidden.
        With objPackJob
            If objPackJob.ShowColour = False Then
                lblColour.Visible = False
                txtColour.Visible = False
            End If

            If .ShowSize = False Then
                lblSize.Visible = False
                txtSize.Visible = False
            End If

            ' Only a label is hidden for this option.
            If .EarlyColoured = False Then
                lblEarly.Visible = False
            End If
        End With

    End Sub

End Class
