Imports System.ServiceModel
Imports Microsoft.VisualBasic

''' <summary>
''' A hub for cross-form messages: object changes, requests for objects and data, notifications and
''' cache control.
''' </summary>
Public Interface IObjectEvents


  ''' <summary>
  ''' Used as a 'get' of the containing form for a specific object type.
  ''' If no form is currently open for the specified data object, then the BusinessForm will create a new instance of the associated class and set the data object if it is not currently set
  ''' </summary>
  Event evtRequestObjectData(ObjectType As String, RequestObjectDataType As ObjectDataType, eData As Object)

  ''' <summary>
  ''' Used to broadcast a change in a data object's data.  
  ''' NOTE - Since v4.2.1.4, it is no longer required to fire a ProgramCode.IObjectEvents.ObjectChanged call from within a BusinessObject class
  ''' </summary>
  Event evtObjectChanged(ObjectType As String, Action As zalbeRexAction, Values As Object)

  Event evtSendMessage(MessageId As Long, Message As Object)

  ''' <summary>
  ''' Used to populate a collection of (all object names that support Lists are needed) so as to possibly set the CompanyId property on the collection of IDataObjects.
  ''' </summary>
  Event evtRequestListOfIDataObjectNames(datObjectNames As Collection)


  ''' <summary>
  ''' Custom is 0, the default value.
  ''' </summary>
  Enum ObjectDataType
    Custom
    ListDataTable
    GridData
  End Enum

  ''' <summary>
  ''' Because eObject is ByRef, a handler can hand an object back to the code that raised the event.
  ''' </summary>
  Event evtRequestObject(assemblyName As String, typeName As String, ByRef eObject As Object)

  Event evtRequestRadProcessObject(radProcessID As System.Guid, ByRef eObject As Object)

  ''' <summary>
  ''' Undefined is 0, so an action that is never set reads as Undefined.
  ''' </summary>
  Enum zalbeRexAction
    Undefined
    Added
    Modified
    Removed
    RemoveAll
  End Enum

  Event evtUIAction(sender As Object, actionKey As String, value As Object)

  Event evtDeleteChildRequest(sender As Object, e As DeleteChildRequestArguments)

  ''' <summary>
  ''' Registers the N and handler
  ''' </summary>
  Sub RegisterHandler(Of TNotification As INotification)(handler As INotificationHandler(Of TNotification))

  ''' <summary>
  ''' Deregisters the N and handler
  ''' </summary>
  Sub DeregisterHandler(Of TNotification As INotification)(handler As INotificationHandler(Of TNotification))

  Function SendNotification(Of TNotification As INotification)(notification As TNotification) As IMethodResult

  Sub RequestObjectData(ObjectType As String, RequestObjectDataType As ObjectDataType, eData As Object)

  Sub ObjectChanged(ObjectType As String, Action As zalbeRexAction, Values As Object)

  ''' <summary>
  ''' A String argument selects this overload. Any other type selects the Object form below.
  ''' </summary>
  Sub SendMessage(MessageId As Long, Message As String)
  Sub SendMessage(MessageId As Long, Message As Object)

  ''' <summary>
  ''' Returns a Long, matching the MessageId type used by SendMessage.
  ''' </summary>
  Function RequestMessageID() As Long

  ''' <summary>
  ''' The caller's Collection is passed along to be filled, and nothing is returned.
  ''' </summary>
  Sub RequestListOfIDataObjectNames(datObjectNames As Collection)

  Sub RequestObject(assemblyName As String, typeName As String, ByRef eObject As Object)

  Sub RequestRadProcessObject(radProcessID As System.Guid, ByRef eObject As Object)

  Sub UIAction(sender As Object, actionKey As String, value As Object)

  Sub DeleteChildRequest(sender As Object, e As DeleteChildRequestArguments)

#Region "Form Events"

  Sub CacheStart()

  Sub CacheDrop()

  Sub CacheCommit()

  Sub CacheObjectTypeCommit()

  ReadOnly Property IsCacheStarted() As Boolean

#End Region


End Interface
