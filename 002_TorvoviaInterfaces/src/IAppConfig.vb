Imports System.ComponentModel.DataAnnotations
Public Interface IAppConfig
  Sub ReadAppConfig()
  Sub SaveAppConfig()

  ''' <summary>
  ''' Selects the config section read and written by the typed Get and Set calls. The member name is
  ''' the section name, so each section needs its own value.
  ''' </summary>
  Enum zalbeRexBranchName As Integer
    [appSettings]
    CoreSettings
    ApplicationVariables
  End Enum

  Sub SetConnectionString(ConnectionStringName As String, Value As String)

  Function GetConnectionString(ConnectionStringName As String, DefaultValue As String) As String

  ''' <summary>
  ''' Returns the logon name and password pair as an ICoreCredentials object.
  ''' </summary>
  Function GetCoreCredentials() As ICoreCredentials

  ReadOnly Property AutoDbUpdate As Boolean


  ReadOnly Property RememberLastConnection As Boolean

  Sub SetString(Branch As zalbeRexBranchName,
                KeyName As String,
                Value As String)

  Sub SetInt32(Branch As zalbeRexBranchName,
                KeyName As String,
                Value As Integer)

  Function GetString(Branch As zalbeRexBranchName,
                     KeyName As String,
                     DefaultValue As String) As String

  Function GetInt32(Branch As zalbeRexBranchName,
                    KeyName As String,
                    DefaultValue As Integer) As Integer

End Interface
