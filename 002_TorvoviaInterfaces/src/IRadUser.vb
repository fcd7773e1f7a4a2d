' Describes an application user: role flags, logon and logoff, group membership, a per-user
' registry of typed values, form security, statistics refresh and e-mail settings. The Enterprise
' Library import is there for the Database type that UserGroupCount takes.
Imports Microsoft.Practices.EnterpriseLibrary.Data

Public Interface IRadUser

    ReadOnly Property IsAdminUser() As Boolean

    ReadOnly Property IsTorvoviaUser() As Boolean
    Function IsTranslator() As Boolean

    ''' <summary>
    ''' Looks a user up by logon name and reports the outcome as an IMethodResult rather than a
    ''' Boolean.
    ''' </summary>
    Function OpenRecordByAppUserLogon(ByVal logonName As String) As IMethodResult
    ''' <summary>
    ''' The group id is typed Object, like the ID property below, so this contract fixes no key
    ''' type.
    ''' </summary>
    Function BelongsToAppUserGroup(ByVal AppUserGroupId As Object) As Boolean
    ''' <summary>
    ''' Returns IMethodResult, whereas ISeltaRenApplication.Login returns a Boolean and also
    ''' takes a Windows-authentication flag.
    ''' </summary>
    Function Login(ByVal logonName As String, ByVal passWord As String) As IMethodResult
    Sub MetricsRecorderInit()
    Sub LogOff()

    '----------------------------------------------------------------------------------------------------------
    ' basic primary key and other values stored as field in database table
    '----------------------------------------------------------------------------------------------------------
    Property ID() As Object
    Property Password() As String
    Property LogonName() As String

    '----------------------------------------------------------------------------------------------------------
    ' NON ID RELATED USER REGISTRY
    '----------------------------------------------------------------------------------------------------------
    Sub UserRegistrySetValue(ByVal branchName As String, ByVal keyName As String, ByVal value As String)
    ''' <summary>
    ''' Each typed setter here has a getter with the same suffix below, and each addresses its value
    ''' by branch and key name, as the other registry interfaces do.
    ''' </summary>
    Sub UserRegistrySetInt(ByVal branchName As String, ByVal keyName As String, ByVal value As Integer)
    Sub UserRegistrySetBool(ByVal branchName As String, ByVal keyName As String, ByVal value As Boolean)
    Sub UserRegistrySetText(ByVal branchName As String, ByVal keyName As String, ByVal text As String)

    Function UserRegistryGetValue(ByVal branchName As String, ByVal keyName As String, ByVal defaultValue As String) As String
    Function UserRegistryGetInt(ByVal branchName As String, ByVal keyName As String, ByVal defaultValue As Integer) As Integer
    Function UserRegistryGetBool(ByVal branchName As String, ByVal keyName As String, ByVal defaultValue As Boolean) As Boolean
    ''' <summary>
    ''' UserRegistryGetText is the only getter in this group without a default argument.
    ''' </summary>
    Function UserRegistryGetText(ByVal branchName As String, ByVal keyName As String) As String

    ''' <summary>
    ''' Authenticate using LDAP.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property IsLdapUser() As Boolean

    Property AllowStatisticsAccess() As Boolean
    ''' <summary>
    ''' The longer overload adds a child name and a key name to the assembly and parent names.
    ''' </summary>
    Function ListAsDataTableByParent(ByVal appAssemblyName As String, ByVal parentName As String, ByVal childName As String, ByVal keyName As String) As DataTable
    Function ListAsDataTableByParent(ByVal appAssemblyName As String, ByVal parentName As String) As DataTable
    Function FormSecurityIsReadOnly(ByVal formName As String, ByVal formTypeName As String) As Boolean
    ''' <summary>
    ''' The Database is passed ByRef, so an implementation can replace the caller's reference. The
    ''' user id here is Int32, although ID above is Object.
    ''' </summary>
    Function UserGroupCount(ByRef db As Database, ByVal userId As Int32) As Int32
    ''' <summary>
    ''' The number of seconds that the statistics controls waits before refreshing.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property StatisticControlRefreshTime() As Int32
    Property MRUSentTo() As List(Of String)
    Property BccMeOnSentEmails() As Boolean
    Property SmtpServer() As String
    Property SMTPUserName() As String
    Property SMTPPassword() As String

    Function ValidateEmailSettings() As Boolean

End Interface
