Imports System.Data

Public Interface IRadDeliveryArguments

    Property Process() As IRadScheduleProcess
    Property DeliveryMethodId() As Constants.DeliveryMethodIndex
    Property EmailAddress() As String
    Property DeliveryPath() As String
    Property DeliveryFormatId() As Constants.DeliveryFormatIndex
    ''' <summary>
    ''' FileName and FullFileName are read-only, unlike DeliveryPath and DeliveryFormatId, so
    ''' callers cannot set them directly.
    ''' </summary>
    ReadOnly Property FileName() As String
    ReadOnly Property FullFileName() As String
    Property FTPAccessId() As Int32
    ''' <summary>
    ''' Report is typed Object, so its concrete type is checked only when it is cast.
    ''' </summary>
    Property Report() As Object

    ''' <summary>
    ''' When delivering a report to multiple users the 
    ''' individual query values for those users are available 
    ''' in the SubscriberQueryDataSet. The process schedule item TimeDeliveryTime
    ''' is the lookup to identify the row to use.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Property SubscriberQueryDataRow() As DataRow

End Interface
