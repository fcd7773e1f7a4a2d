' Acts as a central relay between parts of the program: most public methods simply raise a
' matching event, so any subscribed object can answer a request or react to a change. Beside that
' relay it keeps a registry of notification handlers, keyed by notification type name. It passes a
' notification to those handlers in registration order until one succeeds. Object-change events
' can also be buffered: after CacheStart, ObjectChanged queues each call instead of raising it.
' CacheCommit then replays them all, CacheObjectTypeCommit replays one per type and action, and
' CacheDrop discards them.
Imports Torvovia.Interfaces

Public Class ObjectEvents
    Implements IObjectEvents

    Public Event evtRequestObjectData(ByVal ObjectType As String, ByVal RequestObjectDataType As Torvovia.Interfaces.IObjectEvents.ObjectDataType, ByVal eData As Object) Implements IObjectEvents.evtRequestObjectData
    Public Event evtObjectChanged(ByVal ObjectType As String, ByVal Action As Torvovia.Interfaces.IObjectEvents.zalbeRexAction, ByVal Values As Object) Implements IObjectEvents.evtObjectChanged
    Public Event evtSendMessage(ByVal MessageId As Long, ByVal Message As Object) Implements IObjectEvents.evtSendMessage
    Public Event evtRequestListOfIDataObjectNames(ByVal datObjectNames As Collection) Implements IObjectEvents.evtRequestListOfIDataObjectNames
    Public Event evtRequestObject(ByVal assemblyName As String, ByVal typeName As String, ByRef eObject As Object) Implements IObjectEvents.evtRequestObject

    ''' <summary>
    ''' Last message number handed out by RequestMessageID; it starts at 0, so the first ID issued
    ''' is 1.
    ''' </summary>
    Private mlMessageID As Integer

    ''' <summary>
    ''' Maps a notification type's full name to its handlers, stored as Object so handlers for
    ''' different notification types can share one dictionary; each list holds at most one handler
    ''' per concrete handler class.
    ''' </summary>
    Private _handlers As New Dictionary(Of String, List(Of Object))

    Public Sub RegisterHandler(Of TNotification As INotification)(handler As INotificationHandler(Of TNotification)) Implements IObjectEvents.RegisterHandler
        Dim key = GetType(TNotification).FullName

        ' if this is the first registration for this message type, create the list and add it.
        If Not _handlers.ContainsKey(key) Then
            Dim list As New List(Of Object) From {
                handler
            }

            _handlers.Add(key, list)
            Exit Sub
        End If

        ' check for duplicates - a handler of the same type is already added so ignore.
        If _handlers(key).Any(Function(o) DirectCast(o, INotificationHandler(Of TNotification)).GetType().FullName = handler.GetType().FullName) Then Exit Sub

        ' we haven't seen handler for this message type, so add it.
        _handlers(key).Add(handler)
    End Sub
    Public Sub DeregisterHandler(Of TNotification As INotification)(handler As INotificationHandler(Of TNotification)) Implements IObjectEvents.DeregisterHandler
        Dim key = GetType(TNotification).FullName

        If _handlers.ContainsKey(key) Then
            ' Removes the whole entry for the notification type, so every handler registered for
            ' it is removed, not just the one passed in.
            _handlers.Remove(key)
        End If
    End Sub

    Public Function SendNotification(Of TNotification As INotification)(notification As TNotification) As IMethodResult Implements IObjectEvents.SendNotification
        ' The key comes from the runtime type of the instance, so a notification of a derived type
        ' only finds handlers registered under that derived type's name.
        Dim key = notification.GetType().FullName

        ' Lists are only ever created holding one handler and only ever removed whole, so any key
        ' that exists has at least one handler to try.
        If Not _handlers.ContainsKey(key) Then Throw New MissingMethodException($"Handler not found for {key}")

        Dim result As IMethodResult

        For Each handler In _handlers(key)
            result = DirectCast(handler, INotificationHandler(Of TNotification)).Handle(notification)

            ' The first Successful or Warning result ends the loop; e.g. with handlers A then B,
            ' if A returns Failure and B returns Warning, B's result is returned and later
            ' handlers are not called.
            If result.Result = IMethodResult.MethodResultStatus.Successful OrElse result.Result = IMethodResult.MethodResultStatus.Warning Then Return result
        Next

        ' Reached only when no handler returned Successful or Warning.
        Return New MethodResult(IMethodResult.MethodResultStatus.Failure)
    End Function

    Public Event evtRequestRadProcessObject(ByVal radProcessID As Guid, ByRef eObject As Object) Implements IObjectEvents.evtRequestRadProcessObject
    ''' <summary>
    ''' eObject is passed on by reference, so a subscriber that assigns it hands the object back to
    ''' the caller.
    ''' </summary>
    Public Sub RequestRadProcessObject(ByVal radProcessID As Guid, ByRef eObject As Object) Implements IObjectEvents.RequestRadProcessObject
        RaiseEvent evtRequestRadProcessObject(radProcessID, eObject)
    End Sub

    Public Sub RequestObject(ByVal assemblyName As String, ByVal typeName As String, ByRef eObject As Object) Implements IObjectEvents.RequestObject
        RaiseEvent evtRequestObject(assemblyName, typeName, eObject)
    End Sub

    Public Sub RequestListOfIDataObjectNames(ByVal datObjectNames As Collection) Implements IObjectEvents.RequestListOfIDataObjectNames
        RaiseEvent evtRequestListOfIDataObjectNames(datObjectNames)
    End Sub

    Public Sub RequestObjectData(ByVal ObjectType As String, ByVal RequestObjectDataType As Torvovia.Interfaces.IObjectEvents.ObjectDataType, ByVal eData As Object) Implements IObjectEvents.RequestObjectData
        RaiseEvent evtRequestObjectData(ObjectType, RequestObjectDataType, eData)
    End Sub

    Public Sub ObjectChanged(ByVal ObjectType As String, ByVal Action As Torvovia.Interfaces.IObjectEvents.zalbeRexAction, ByVal Values As Object) Implements IObjectEvents.ObjectChanged
        ' While caching, the change is queued and no event is raised until a commit.
        If mbCacheEnabled Then
            CacheObjectChangedAdd(ObjectType, Action, Values)
        Else
            RaiseEvent evtObjectChanged(ObjectType, Action, Values)
        End If
    End Sub

    ''' <summary>
    ''' The string overload raises the same event as the Object overload, so subscribers receive
    ''' both through one handler.
    ''' </summary>
    Public Sub SendMessage(ByVal MessageId As Long, ByVal Message As String) Implements IObjectEvents.SendMessage
        RaiseEvent evtSendMessage(MessageId, Message)
    End Sub

    Public Sub SendMessage(ByVal MessageId As Long, ByVal Message As Object) Implements IObjectEvents.SendMessage
        RaiseEvent evtSendMessage(MessageId, Message)
    End Sub

    Public Function RequestMessageID() As Long Implements IObjectEvents.RequestMessageID
        ' Increments before returning, so IDs run 1, 2, 3 for the lifetime of this instance; the
        ' counter is an Integer even though the result is a Long.
        mlMessageID += 1
        RequestMessageID = mlMessageID
    End Function

    Public Event evtDeleteChildRequest(ByVal sender As Object, ByVal e As Torvovia.Interfaces.DeleteChildRequestArguments) Implements IObjectEvents.evtDeleteChildRequest

    Public Sub DeleteChildRequest(sender As Object, e As Torvovia.Interfaces.DeleteChildRequestArguments) Implements IObjectEvents.DeleteChildRequest
        RaiseEvent evtDeleteChildRequest(sender, e)
    End Sub

#Region "Cache Section"
    Private Class ObjectChangedEventItem
        Public ObjectType As String
        Public Action As Torvovia.Interfaces.IObjectEvents.zalbeRexAction
        Public Values As Object
    End Class
    ''' <summary>
    ''' Queue of ObjectChangedEventItem in arrival order, filled only while mbCacheEnabled is True.
    ''' </summary>
    Private mObjectChangedEventItems As New Collection
    Private mbCacheEnabled As Boolean

    Public Sub CacheStart() Implements IObjectEvents.CacheStart
        ' Starting again discards anything still queued from an earlier cache that was never
        ' committed or dropped.
        mObjectChangedEventItems.Clear()
        mbCacheEnabled = True
    End Sub
    Public Sub CacheDrop() Implements IObjectEvents.CacheDrop
        mObjectChangedEventItems.Clear()
        mbCacheEnabled = False
    End Sub
    Public Sub CacheObjectTypeCommit() Implements IObjectEvents.CacheObjectTypeCommit
        Dim lstrObjectTypeAction As String
        Dim colOTs As New Collection
        Dim oItem As ObjectChangedEventItem

        ' Caching must be off before replaying, otherwise each ObjectChanged call below would
        ' queue the item again instead of raising the event.
        mbCacheEnabled = False

        ' Just return the first record of each object type acction combination
        For Each oItem In mObjectChangedEventItems
            ' The enum Action is joined as its number, e.g. "Order" with an action of value 2
            ' gives "Order2"; queued Order/2, Order/2, Line/1 raise just two events, in first-seen
            ' order.
            lstrObjectTypeAction = oItem.ObjectType & oItem.Action
            If Not colOTs.Contains(lstrObjectTypeAction) Then
                colOTs.Add(lstrObjectTypeAction, lstrObjectTypeAction)
                ' Values is replaced by 0, so subscribers learn only which type and action
                ' changed, not the data.
                ObjectChanged(oItem.ObjectType, oItem.Action, 0)
            End If
            oItem = Nothing
        Next oItem

        mObjectChangedEventItems.Clear()

    End Sub
    Public Sub CacheCommit() Implements IObjectEvents.CacheCommit
        Dim oItem As ObjectChangedEventItem

        mbCacheEnabled = False

        For Each oItem In mObjectChangedEventItems
            ' Replays every queued change with its original values, in the order they were queued.
            ObjectChanged(oItem.ObjectType, oItem.Action, oItem.Values)
            oItem = Nothing
        Next oItem

        mObjectChangedEventItems.Clear()

    End Sub
    Private Sub CacheObjectChangedAdd(ByVal eObjectType As String, ByVal eAction As Torvovia.Interfaces.IObjectEvents.zalbeRexAction, ByVal values As Object)
        Dim oItem As New ObjectChangedEventItem

        oItem.ObjectType = eObjectType
        oItem.Action = eAction
        oItem.Values = values

        mObjectChangedEventItems.Add(oItem)
    End Sub
#End Region

    Public Event evtUIAction(ByVal sender As Object, ByVal actionKey As String, ByVal value As Object) Implements IObjectEvents.evtUIAction
    Public Sub UIAction(sender As Object, actionKey As String, value As Object) Implements IObjectEvents.UIAction
        RaiseEvent evtUIAction(sender, actionKey, value)
    End Sub

    Public ReadOnly Property IsCacheStarted() As Boolean Implements IObjectEvents.IsCacheStarted
        Get
            Return mbCacheEnabled
        End Get
    End Property
End Class
