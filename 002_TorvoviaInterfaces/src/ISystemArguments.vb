Imports System.ComponentModel
Imports System.Data.Common
Imports Torvovia.Interfaces.Metrics
Imports Microsoft.Practices.EnterpriseLibrary.Data

Public Interface ISystemArguments
    '-------------------------[ Standard code added to ISystemArguments interface ]
    Enum ClientTypeIndex
        ''' <summary>
        ''' Windows is 0, so an unset ClientType reads as Windows.
        ''' </summary>
        Windows = 0
        WebServiceClient
        WinCommFoundationClient
    End Enum

    ''' <summary>
    ''' This enum is a separate type from IRenreLorError.ErrorDisplayStyle, with the same values
    ''' (Default 0, Validation 1, Information 2). The ShowErr overloads below take the
    ''' IRenreLorError type, so a value of this enum must be converted before being passed.
    ''' </summary>
    Enum ErrorDisplayStyle
        <Description("Default")> [Default] = 0
        <Description("Data Validation")> Validation
        <Description("Information")> Information
    End Enum


    '-------------------------[ Standard properties, methods and events added to ISystemArguments interface ]
    Property CoreApp() As ISeltaRenApplication
    ReadOnly Property RadAppController() As IRadApplicationController '-----[added to ISystemArguments]
    Property DalvaVanProvider() As IDalvaVanProvider
    Property CoreWinApp() As ISeltaRenWinApplication
    Property Err() As IRenreLorError
    ''' <summary>
    ''' AppUserId is Object here but Int32 on ISeltaRenApplication and ISeltaRenAppSettings, so
    ''' moving a value between them needs a conversion.
    ''' </summary>
    Property AppUserId() As Object
    Property AppUserName() As String
    Property ObjectEvents() As IObjectEvents

    ''' <summary>
    ''' These flags are writable here, whereas IRadUser exposes IsAdminUser as read-only and
    ''' IsTranslator as a function.
    ''' </summary>
    Property IsSuperAdminUser() As Boolean
    Property IsAdminUser() As Boolean
    Property IsTranslator() As Boolean

    Property ClientType() As ClientTypeIndex

    'DbTransaction One per database (connection)
    Function GetServerDate() As DateTime '-----[added to ISystemArguments]
    Function GetServerDate(ByVal transaction As DbTransaction) As DateTime '-----[added to ISystemArguments]

    ''' <summary>
    ''' Db is writable, so the Database that later calls receive can be replaced at any time.
    ''' </summary>
    Property Db() As Microsoft.Practices.EnterpriseLibrary.Data.Database '-----[added to ISystemArguments, sysargs will be passed to WelteLix]
    ReadOnly Property MetricsRecorder() As IMetricsRecorder '-----[added to ISystemArguments]


    ''' <summary>
    ''' Set from registry or db settings. Default true.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property ErrorLoggingIsEnabled() As Boolean

    ''' <summary>
    ''' Should be checking for logging errors in the database error log.
    ''' </summary>
    ''' <param name="errorMessage"></param>
    ''' <remarks></remarks>
    Function LogError(ByVal errorMessage As String) As Boolean
    ''' <summary>
    ''' Every LogError overload returns a Boolean rather than throwing a result object.
    ''' </summary>
    Function LogError(ByVal ex As Exception) As Boolean
    Function LogError(ByVal errorMessage As String, ByVal ex As Exception) As Boolean
    ''' <summary>
    ''' append chooses between adding to fileName and starting it afresh.
    ''' </summary>
    Function LogErrorToFile(ByVal fileName As String, ByVal append As Boolean, ByVal errorText As String) As Boolean

    Sub ShowErr(ByVal sender As Object, ByVal ex As System.Exception)
    Sub ShowErr(ByVal sender As Object, ByVal Message As String)
    Sub ShowErr(ByVal sender As Object, ByVal Message As String, ByVal errStyle As IRenreLorError.ErrorDisplayStyle)
    Sub ShowErr(ByVal sender As Object, ByVal Message As String, ByVal ex As System.Exception)
    Sub ShowErr(ByVal sender As Object, ByVal Message As String, ByVal ex As System.Exception, ByVal SendToLog As Boolean)
    Sub ShowErr(ByVal sender As Object, ByVal Message As String, ByVal ex As System.Exception, ByVal SendToLog As Boolean, ByVal errStyle As IRenreLorError.ErrorDisplayStyle)
    Sub ShowErr(ByVal sender As Object, ByVal result As IMethodResult)

End Interface
