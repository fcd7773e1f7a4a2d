''' <summary>
''' A plain holder of logon-related settings as auto-implemented properties with no logic;
''' LogonName, SaveConfig and LogFolderPath are the only properties whose initializers differ from
''' their type defaults.
''' </summary>
Public Class UserPreLoginSettings
    Public Property [AutoConnect] As Boolean
    Public Property [LogonName] As String = "admin"
    Public Property [LogonPassword] As String
    Public Property [MirrorConfigs] As String
    Public Property [SaveConfig] As Boolean = True
    Public Property [SavePassword] As Boolean
    Public Property [UseWindowsUserNameToLogon] As Boolean
    Public Property [DelayedAuthentication] As Boolean
    Public Property [PasswordNotEncrypted] As String
    Public Property [LoggingEnabled] As Boolean = False
    ''' <summary>
    ''' A fresh instance returns an empty string here rather than Nothing.
    ''' </summary>
    Public Property [LogFolderPath] As String = String.Empty
    Public Property [SettingsHaveBeenUpgradedFromPreviousVersion] As Boolean
    Public Property [UserTranslatoinId] As Integer = 0
End Class
