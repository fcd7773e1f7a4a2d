Imports System.Data
Imports System.ServiceModel

''' <summary>
''' Combines Services from Rad Services Library and the
''' Torvovia Services Library.
''' </summary>
''' <remarks></remarks>
<ServiceContract(Namespace:="http://Microsoft.ServiceModel.Samples")>
Public Interface ITorvoviaServices


    ''' <summary>
    ''' These operations repeat the IRadServicesSystem, ITorvoviaDashboardService and
    ''' ITorvoviaMailService members, with a Dashboard_ prefix on the dashboard ones. WCF uses
    ''' method names as operation names, so renaming one changes the wire contract.
    ''' </summary>
    <OperationContract()> Function RequestSystemInfo(ByVal key As String) As DataSet

    ''' <summary>
    ''' ignoreCache takes the place of runOverride on ITorvoviaDashboardService.GetData. Because
    ''' parameter names become message element names, the two contracts differ on the wire for
    ''' this argument.
    ''' </summary>
    <OperationContract()> Function Dashboard_GetData(ByVal connectionName As String, ByVal statisticName As String, ByVal sqlQuery As String, ByVal expireAfterMinutes As Integer, ByVal ignoreCache As Boolean) As DataTable
    <OperationContract()> Function Dashboard_GetStatisticData(ByVal connectionName As String) As DataTable
    <OperationContract()> Function Dashboard_GetUsersData(ByVal connectionName As String) As DataTable
    <OperationContract()> Function Dashboard_GetActivity() As DataTable
    <OperationContract()> Sub Dashboard_CacheReset()

    ''' <summary>
    ''' Resets the cachespace that has no key found
    ''' </summary>
    ''' <remarks></remarks>
    <OperationContract()> Sub Recycle()

    '''<summary>
    ''' Perform the deliverery processing to send all emails
    ''' from the torvovia_email table. Makes use of the timer object with auto restart.
    ''' </summary>
    ''' <remarks>
    ''' Called from cmdProcessEmails_Click.
    ''' This is the same process we are we are using to send
    ''' the emails from the windows client. Review this process.
    ''' Found in RadProcesses factory. Bottom half of this process
    ''' that requires nessessary.
    ''' </remarks>
    <OperationContract()> Sub ManualEmailProcess()


End Interface
