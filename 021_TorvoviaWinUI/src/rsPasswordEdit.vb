Imports System.ComponentModel
Imports DevExpress.XtraEditors

''' <summary>
''' A edit box to enter passwords.
''' </summary>
Public Class RsPasswordEdit : Inherits rsBaseEdit

   ''' <summary>
   ''' The current value of the control
   ''' </summary>
   Public Overrides Property EditValue() As Object
      Get
         Return TxEditPassword.EditValue
      End Get

      Set(ByVal value As Object)
         TxEditPassword.EditValue = value
      End Set
   End Property

   ''' <summary>
   ''' The default matches the asterisk the designer sets on the editor.
   ''' </summary>
   Private _PasswordCharacter As Char = "*"c
   ''' <summary>
   ''' The character to use on the screen to show the password,
   ''' default char is *.
   ''' </summary>
   <DefaultValue("*"c)> _
   Public Property PasswordCharacter() As Char
      Get
         Return _PasswordCharacter
      End Get
      Set(ByVal value As Char)
         _PasswordCharacter = value
         ' System password masking is turned off so the chosen character is shown.
         TxEditPassword.Properties.UseSystemPasswordChar = False
         TxEditPassword.Properties.PasswordChar = value
      End Set
   End Property
   ''' <summary>
   ''' The max size of the password edit.
   ''' </summary>
   Public Property MaxLength() As Integer
      Get
         ' No copy is kept; the value is read from and written to the inner editor.
         Return TxEditPassword.Properties.MaxLength
      End Get
      Set(ByVal value As Integer)
         TxEditPassword.Properties.MaxLength = value
      End Set
   End Property

   Private _ReadOnly As Boolean
   ''' <summary>
   ''' Show the text as read only.
   ''' </summary>
   Public Overrides Property [ReadOnly]() As Boolean
      Get
         ' Returns the stored flag. Changing the editor through BaseControl does not update it.
         Return _ReadOnly
      End Get
      Set(ByVal value As Boolean)
         _ReadOnly = value
         TxEditPassword.Properties.ReadOnly = value
      End Set
   End Property
   ''' <summary>
   ''' The base Text control.
   ''' This can be used to set the control to be readonly.
   ''' </summary>
   Public ReadOnly Property BaseControl() As System.Windows.Forms.Control
      Get
         Return TxEditPassword
      End Get
   End Property
   ''' <summary>
   ''' The edited value
   ''' </summary>
   Private Sub TxEditPassword_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxEditPassword.EditValueChanged
      ' Re-raised with this control as sender, so listeners see the wrapper.
      MyBase.evtEditValueChanged(Me, e)
   End Sub
End Class
