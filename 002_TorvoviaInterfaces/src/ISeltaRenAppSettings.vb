''' <summary>
''' IDalvaVanProvider.Logon returns this type, so ErrorMessage travels alongside the flags it
''' sets.
''' </summary>
Public Interface ISeltaRenAppSettings

    Property LDAPAuthenticationEnabled() As Boolean

    Property SecurityEnabled() As Boolean

    Property IsAuditing() As Boolean

    Property UserEmailRequired() As Boolean

    Property RestartRecommended() As Boolean

    Property ErrorLoggingIsEnabled() As Boolean

    Property AutoLogExceptions() As Boolean

    Property AppUserId() As Int32

    Property ErrorMessage() As String

End Interface
