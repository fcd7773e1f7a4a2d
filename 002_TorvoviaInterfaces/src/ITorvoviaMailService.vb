Imports System.ServiceModel
Imports System.Net.Mail

''' <summary>
''' ManualEmailProcess is a Sub but is not marked IsOneWay, so WCF callers wait for the reply
''' and receive any fault.
''' </summary>
<ServiceContract(Namespace:="http://Microsoft.ServiceModel.Samples")>
Public Interface ITorvoviaMailService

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
