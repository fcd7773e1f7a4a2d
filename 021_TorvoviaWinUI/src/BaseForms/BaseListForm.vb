' A list form base with an OK button and a Cancel/Close button: the Mode property decides whether
' OK shows and what the other button says, and both clicks are passed on as OkClicked and
' CancelClicked events for derived forms or callers to handle. Derived forms can also get the
' buttons directly, set any public property by name through reflection, and override
' OpenFormForSelection. The background colour follows the current skin when the form loads.
Imports Torvovia.Core

Namespace BaseForms
Public Class BaseListForm : Inherits BaseForm

#Region "Events"
    Public Event OkClicked()
    Public Event CancelClicked()
    Public Event ModeChanged(ByVal value As Application.ListFormMode)
#End Region

#Region "Properties"
    ''' <summary>
    ''' Starts as Normal, but the buttons only change when the Mode setter runs.
    ''' </summary>
    Private mMode As Application.ListFormMode = Application.ListFormMode.Normal
    Public Property Mode() As Application.ListFormMode
        Get
            Mode = mMode

        End Get
        Set(ByVal value As Application.ListFormMode)
            ' ModeChanged fires only on a real change, but the button layout below is reapplied on
            ' every assignment, so setting the same mode again still refreshes the buttons.
            If mMode <> value Then
                mMode = value
                RaiseEvent ModeChanged(value)
            End If
            ' Normal hides OK and labels the other button "Close"; SelectMode shows OK and labels
            ' it "Cancel"; any other value leaves both buttons as they are.
            Select Case value
                Case Application.ListFormMode.Normal
                    Me.btnOK.Visible = False
                    Me.btnCancel.Text = "Close"

                Case Application.ListFormMode.SelectMode
                    Me.btnOK.Visible = True
                    Me.btnCancel.Text = "Cancel"
            End Select
        End Set
    End Property

#End Region


    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        RaiseEvent OkClicked()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        RaiseEvent CancelClicked()
    End Sub
    ''' <summary>
    ''' Hidden from the property grid and from designer serialization, so the button is not written
    ''' into a derived form's designer code.
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public ReadOnly Property OkButton() As DevExpress.XtraEditors.SimpleButton
        Get
            Return btnOK
        End Get
    End Property
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public ReadOnly Property CancelCloseButton() As DevExpress.XtraEditors.SimpleButton
        Get
            Return btnCancel
        End Get
    End Property


''' <summary>
''' GetProperty returns Nothing for an unknown name, and the NullReferenceException that follows is
''' caught here; that failure, a wrong value type, or a throwing setter all come out as the same
''' ArgumentException.
''' </summary>
Public Sub SetPropertyValue(ByVal propertyName As String, ByVal value As Object)
    Try
        Me.GetType.GetProperty(propertyName).SetValue(Me, value, Nothing)
    Catch ex As Exception
            Throw New ArgumentException(String.Format("Unable to set property value for [ {0} ] on {1}", propertyName, Me.GetType.Name))
    End Try

End Sub
    ''' <summary>
    ''' Forms that support selection must override this, because the base always throws.
    ''' </summary>
    Public Overridable Sub OpenFormForSelection(ByVal messageId As Long)
        Throw New NotImplementedException("OpenFormForSelection method not implemented")
    End Sub

  
    Private Sub BaseListForm_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Me.BackColor = UIHelper.GetCurrentSkinColor
    End Sub
End Class
End Namespace
