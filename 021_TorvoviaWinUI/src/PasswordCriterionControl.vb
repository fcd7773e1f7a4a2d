''' <summary>
''' Shows one password validation criterion as a label plus a spin editor; the name, quantity and
''' maximum properties read and write those controls directly, while the criterion value is only
''' stored.
''' </summary>
<System.ComponentModel.ToolboxItem(True)> _
Public Class PasswordCriterionControl


    Public Sub New()
        InitializeComponent()
        ' A lower bound of 0 keeps the quantity from going negative.
        spnCriterionQuantity.Properties.MinValue = 0
    End Sub

    Property CriterionValue As Torvovia.Core.UserAuthentication.PasswordValidationCriteria

    Property CriterionName As String
        Get
            Return lblCriterionName.Text
        End Get
        Set(value As String)
            lblCriterionName.Text = value
        End Set
    End Property
    Property CriterionQuantity As Integer
        Get
            Return CInt(spnCriterionQuantity.EditValue)
        End Get
        Set(value As Integer)
            spnCriterionQuantity.EditValue = value
        End Set
    End Property
    Property MaxValue As Integer
        Get
            Return CInt(spnCriterionQuantity.Properties.MaxValue)
        End Get
        Set(value As Integer)
            spnCriterionQuantity.Properties.MaxValue = value
        End Set
    End Property

End Class
