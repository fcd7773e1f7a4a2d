' Declares a module-level translator reference and numbered messages whose display text is in
' Description.
Imports System.ComponentModel

Friend Module modTorvoviaCore
    Public gTranslator As Interfaces.IObjectWalkerTranslator
End Module

Public Enum TorvoviaCoreMessages
    <Description("Login failed. Check logon name or password.")>
    LoginFailedCheckLogonNameOrPassword = 1

End Enum
