' Reads and writes settings for the current application user, passing every call to the
' CurrentAppUser of the given application. The parameterless constructor takes the application
' from the shared system arguments held by BaseBusinessClass. Values and text go through separate
' user registry calls, and GetInteger converts from the stored string.
Imports Torvovia.Interfaces

Namespace RegistryWrappers
Public MustInherit Class BaseUserRegistryWrapper

  Protected mRadApp As ISeltaRenApplication

  Protected Sub New()
    Me.New(BaseBusinessClass.SysArgsCommon.CoreApp)
  End Sub

  Protected Sub New(radApp As ISeltaRenApplication)
    If radApp Is Nothing Then
      Throw New ArgumentNullException("radApp")
    End If
    mRadApp = radApp
  End Sub

  Protected Function GetValue(ByVal sectionName As String, ByVal key As String, ByVal ifNull As String) As String
    Return mRadApp.CurrentAppUser.UserRegistryGetValue(sectionName, key, ifNull)
  End Function

  Protected Sub SetValue(ByVal sectionName As String, ByVal key As String, ByVal value As String)
    mRadApp.CurrentAppUser.UserRegistrySetValue(sectionName, key, value)
  End Sub

  Public Function GetText(ByVal sectionName As String, ByVal key As String, ByVal ifNull As String) As String
    Dim rslt As String
    rslt = mRadApp.CurrentAppUser.UserRegistryGetText(sectionName, key)
    ' Text that is empty or only whitespace counts as missing, so "   " returns ifNull.
    If Len(Trim(rslt)) = 0 Then
      rslt = ifNull
    End If
    Return rslt
  End Function

  Public Sub SetText(ByVal sectionName As String, ByVal key As String, ByVal value As String)
    mRadApp.CurrentAppUser.UserRegistrySetText(sectionName, key, value)
  End Sub

  Protected Function GetInteger(ByVal sectionName As String, ByVal key As String, ByVal ifNull As Integer) As Integer
    Dim rslt As String = GetValue(sectionName, key, String.Empty)
    ' An absent value arrives as empty text and yields ifNull, while a non-numeric stored value
    ' makes CInt throw.
    If String.IsNullOrEmpty(rslt) = True Then
      Return ifNull
    Else
      Return CInt(rslt)
    End If
  End Function

  Protected Sub SetInteger(ByVal sectionName As String, ByVal key As String, ByVal value As Integer)
    Dim str As String = value.ToString
    SetValue(sectionName, key, str)
  End Sub

End Class
End Namespace
