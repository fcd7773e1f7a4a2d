' Exposes the current user's translation type, stored under the Torvovia.Core section, and decides
' which translation type applies.
Imports Torvovia.Interfaces

Namespace RegistryWrappers
Public Class UserRegistryWrapper
  Inherits BaseUserRegistryWrapper

  Public Const SECTION_TORVOVIA_CORE As String = "Torvovia.Core"
  Private Const KEY_TranslationTypeID As String = "TranslationTypeID"

  Public Sub New(radApp As ISeltaRenApplication)
    MyBase.New(radApp)
  End Sub

  Public Property TranslationTypeId As Integer
    Get
      ' The text "0" converts implicitly to the integer default, so an unset value reads as 0.
      Return GetInteger(SECTION_TORVOVIA_CORE, KEY_TranslationTypeID, "0")
    End Get
    Set(ByVal value As Integer)
      SetInteger(SECTION_TORVOVIA_CORE, KEY_TranslationTypeID, value)
    End Set
  End Property

  Public Function TranslationTypeIdToUse() As Integer
    Dim typeId As Integer = TranslationTypeId
    ' Only a positive user value overrides: a user value of 3 returns 3, while 0 or a negative
    ' value falls back to the application-wide setting read through CoreRegistry.
    If typeId > 0 Then
      Return typeId
    End If
    Return CoreRegistry.AppReg(mRadApp.SysArgs).TranslationTypeId
  End Function

End Class
End Namespace
