' Gathers the application's shared services in one contract: configuration and core settings, the
' current user, the application and computer registries, database versions, core schema
' installation, connection strings, auditing, logon, enum message translation, LDAP access and
' sync, token replacement and the service proxies. System.Drawing is imported for the CompanyLogo
' Image.
Imports System.Drawing

Public Interface ISeltaRenApplication


    Property Config() As IAppConfig
    ''' <summary>
    ''' CoreAppSettings has the ISeltaRenAppSettings type, and several of its members also appear on
    ''' this interface: RestartRecommended, AutoLogExceptions, ErrorLoggingIsEnabled and AppUserId,
    ''' plus IsAuditing, which is read-only here.
    ''' </summary>
    Property CoreAppSettings() As ISeltaRenAppSettings

    ReadOnly Property CurrentAppUser() As IRadUser
    ReadOnly Property SecuritySystemId() As Constants.SecuritySystemIndex

    ReadOnly Property GetObjectEvents() As IObjectEvents

    ReadOnly Property ApplicationRegistry() As IRadAppRegistry

    ReadOnly Property ComputerRegistry() As IRadComputerRegistry

    Property DatabaseVersion() As String
    Property CoreDatabaseVersion() As String
    ReadOnly Property AutoDbUpdate() As Boolean
    ReadOnly Property ProductVersion() As String
    Property CompanyLogo() As Image

    ReadOnly Property GetConnectionStringSettingName() As String
    ''' <summary>
    ''' Both this method and the SysArgs property below return ISystemArguments.
    ''' </summary>
    Function GetSystemArguments() As ISystemArguments
    ReadOnly Property SysArgs() As ISystemArguments

    Property RestartRecommended() As Boolean

    ReadOnly Property DefaultConnectionString As String
    ReadOnly Property ExeName As String
    ReadOnly Property IsAuditing As Boolean

    ''' <summary>
    ''' Because AuditAction names share values, passing Delete, Remove or Removed records the same
    ''' action.
    ''' </summary>
    Function CreateAuditItemForAction(ByVal datObject As IRadAuditableBusinessObject, ByVal action As IRadAudit.AuditAction) As Boolean

    ''' <summary>
    ''' The connection lookups take the exe file name used to find the config, or a setting name.
    ''' SaveConnectionStringToConfigFile also takes a flag for encrypting the string.
    ''' </summary>
    Function GetPrimaryConnectionName(ByVal ExeFileNameForConfig As String) As String
    Function GetListOfConnectionNames(ByVal ExeFileNameForConfig As String, ByVal showHidden As Boolean) As List(Of String)
    Function ConnectionIsValid(ByVal ConnectionStringSettingName As String) As Boolean
    Function SaveConnectionStringToConfigFile(ByVal ConfigFilePath As String, ByVal ConnectionStringSettingName As String, ByVal ConnectionString As String, ByVal encryptConnectionString As Boolean) As Boolean

    ''' <summary>
    ''' Each install and update method has one overload with no arguments and one that takes an
    ''' explicit connection string.
    ''' </summary>
    Function InstallCoreDataStructureIfNoneExists() As Boolean
    Function InstallCoreDataStructureIfNoneExists(ByVal connectionString As String) As Boolean
    Function UpdateCoreDataStructureIfNecessary() As Boolean
    Function UpdateCoreDataStructureIfNecessary(ByVal connectionString As String) As Boolean

    ''' <summary>
    ''' Flag – default = true either from registry or app.config.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Used by All form’s BaseFormManager.ShowErr
    ''' to determine whether the error is written to the error log</remarks>
    Property AutoLogExceptions() As Boolean

    ''' <summary>
    ''' Set from registry or db settings. Default true.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property ErrorLoggingIsEnabled() As Boolean

    ''' <summary>
    ''' These six shortcuts give a Get with a default and a Set for each of Boolean, Double and
    ''' Int32.
    ''' </summary>
    Function ComputerRegistryGetBool(ByVal BranchName As String, ByVal KeyName As String, ByVal bDefault As Boolean) As Boolean
    Function ComputerRegistryGetDouble(ByVal BranchName As String, ByVal KeyName As String, ByVal dblDefault As Double) As Double
    Function ComputerRegistryGetInt32(ByVal BranchName As String, ByVal KeyName As String, ByVal nDefault As Int32) As Int32
    Sub ComputerRegistrySetBool(ByVal BranchName As String, ByVal KeyName As String, ByVal Value As Boolean)
    Sub ComputerRegistrySetDouble(ByVal BranchName As String, ByVal KeyName As String, ByVal Value As Double)
    Sub ComputerRegistrySetInt32(ByVal BranchName As String, ByVal KeyName As String, ByVal Value As Int32)


    ''' <summary>
    ''' PasswordIsOkay takes a plain password together with a hashed one, and SchedulerLogin takes
    ''' no credentials at all.
    ''' </summary>
    Function Login(ByVal logonName As String, ByVal password As String, ByVal usingWindowsAuthentication As Boolean) As Boolean
    Function PasswordIsOkay(ByVal password As String, ByVal hashedPassword As String) As Boolean
    Function SchedulerLogin() As Boolean
    Sub LogOff()

    Property AppUserId() As Int32
    ReadOnly Property ReturnErrors() As ArrayList
    Sub CachedSettingsRefresh()

    ReadOnly Property ObjectWalker() As IObjectWalker
    ReadOnly Property Security() As IObjectWalkerSecurityManager
    ''' <summary>
    ''' The two Walk overloads take the name and the object in opposite order, so a call that passes
    ''' two String values matches both equally and will not compile, being ambiguous.
    ''' </summary>
    Sub Walk(ByVal parentTypeName As String, ByVal obj As Object)
    Sub Walk(ByVal obj As Object, ByVal inheritingName As String)
    ReadOnly Property Translator() As IObjectWalkerTranslator

    ''' <summary>
    ''' Each message lookup also has an overload with a leading transTypeId. The Formatted pair
    ''' takes a ParamArray of values for the message.
    ''' </summary>
    Function GetEnumMessage(ByVal enumValue As System.Enum) As String
    Function GetEnumMessage(ByVal transTypeId As Integer, ByVal enumValue As System.Enum) As String
    Function GetEnumMessageFormatted(ByVal enumValue As System.Enum, ByVal ParamArray args() As Object) As String
    Function GetEnumMessageFormatted(ByVal transTypeId As Integer, ByVal enumValue As System.Enum, ByVal ParamArray args() As Object) As String

    Function AuthenticateUsingLDAP(ByVal userName As String, ByVal password As String) As Boolean
    Sub LDAPSettingsReset()
    Function GetLDAPRootDSEPath() As String
    Function SyncLDAP(ByVal writeToLog As Boolean) As String

    ''' <summary>
    ''' Getting all users in the LDAP directory, regardless of Application Groups
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function GetAllLDAPUsers() As List(Of System.DirectoryServices.AccountManagement.UserPrincipal)

    Function GetLDAPUsers() As List(Of System.DirectoryServices.AccountManagement.UserPrincipal)
    Function GetAllLDAPGroups() As List(Of System.DirectoryServices.AccountManagement.GroupPrincipal)
    Function GetLDAPGroups(ByVal userName As String) As List(Of System.DirectoryServices.AccountManagement.GroupPrincipal)
    ''' <summary>
    ''' The list and the count are both ByRef, so the method can replace the caller's list as well
    ''' as add to it, and addedCount comes back through the argument.
    ''' </summary>
    Sub CollectLDAPUsersForLDAPGroup(ByVal groupSamAccountName As String, ByRef userPrincipals As List(Of System.DirectoryServices.AccountManagement.Principal), ByRef addedCount As Integer)

    ''' <summary>
    ''' Assigns group members from the LDAP group who have corresponding Rad User names.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function SyncUsersToGroups() As String

    ReadOnly Property TokenManager() As ITokenManager


    ReadOnly Property Services() As ISeltaRenServices
    ReadOnly Property ServicesEnabled() As Boolean
    ReadOnly Property ServicesDefaultConnectionName() As String

End Interface
