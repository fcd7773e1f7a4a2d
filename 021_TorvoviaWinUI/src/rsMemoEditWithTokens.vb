Imports System.ComponentModel
Imports DevExpress.XtraEditors

''' <summary>
''' A Memo edit control that has a list of tokens on the right
''' that when clicked will insert the values.
''' </summary>
Public Class RsMemoEditWithTokens : Inherits rsBaseEdit

   Private _SysArgs As Interfaces.ISystemArguments

   Public Sub Init(ByVal sysArgs As Interfaces.ISystemArguments)
      _SysArgs = sysArgs
      ' Hands the memo to the token list so a clicked token inserts into this text. Call this
      ' before the tokens are used.
      RsTextTokenSelectControl1.Init(sysArgs, MEdtText)
   End Sub
   ''' <summary>
   ''' The current value of the control
   ''' </summary>
   Public Overrides Property EditValue() As Object
      Get
         Return MEdtText.EditValue
      End Get

      Set(ByVal value As Object)
         MEdtText.EditValue = value
      End Set
   End Property

   Private _ReadOnly As Boolean = False
   ''' <summary>
   ''' Show the text as read only.
   ''' </summary>
   <DefaultValue(False)> _
   Public Overrides Property [ReadOnly]() As Boolean
      Get
         ' Returns the stored flag. Setting BaseControl.Properties.ReadOnly directly is not
         ' reflected here.
         Return _ReadOnly
      End Get
      Set(ByVal value As Boolean)
         _ReadOnly = value
         MEdtText.Properties.ReadOnly = value
         ' The token list follows the same flag, so tokens cannot insert text into a read-only
         ' memo.
         RsTextTokenSelectControl1.ReadOnly = value
      End Set
   End Property
   ''' <summary>
   ''' The base Text control.
   ''' This can be used to set the control to be readonly.
   ''' </summary>
   Public ReadOnly Property BaseControl() As DevExpress.XtraEditors.MemoEdit
      Get
         Return MEdtText
      End Get
   End Property
   ''' <summary>
   ''' The edited value
   ''' </summary>
   Private Sub MEdtText_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MEdtText.EditValueChanged
      ' Re-raised with this control as sender, so listeners see the wrapper, not the inner memo.
      MyBase.evtEditValueChanged(Me, e)
   End Sub
   ''' <summary>
   ''' The control has closed so the process can close.
   ''' </summary>
   Public Sub Close()
      RsTextTokenSelectControl1.Close()
   End Sub
End Class
