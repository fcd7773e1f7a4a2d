Imports System.ServiceModel
Imports System.Net.Mail
Imports System.Data

''' <summary>
''' The ServiceContract namespace becomes the XML namespace of the messages and WSDL, so clients
''' must use the same value, and changing it breaks existing clients.
''' </summary>
<ServiceContract(Namespace:="http://Microsoft.ServiceModel.Samples")>
Public Interface ITorvoviaDashboardService

    ''' <summary>
    ''' WCF takes message element names from parameter names, so renaming a parameter here
    ''' changes the wire contract. ITorvoviaServices.Dashboard_GetData names the last Boolean
    ''' ignoreCache rather than runOverride.
    ''' </summary>
    <OperationContract()> Function GetData(ByVal connectionName As String, ByVal statisticName As String, ByVal sqlQuery As String, ByVal expireAfterMinutes As Integer, ByVal runOverride As Boolean) As DataTable

    <OperationContract()> Function GetStatisticData(ByVal connectionName As String) As DataTable

    <OperationContract()> Function GetUsersData(ByVal connectionName As String) As DataTable

    <OperationContract()> Function GetDashboardActivity() As DataTable

    ''' <summary>
    ''' In the cache object collection cms items have keys of
    ''' either xx_DataObject or xx_StringObject 
    ''' where xx_ is the tenanatCode. This method removes all
    ''' data objects for a given tenantCode. This will result in
    ''' the latest values for data objects being used for that tentant.
    ''' </summary>
    ''' <remarks></remarks>
    <OperationContract()> Sub CacheReset()


End Interface
