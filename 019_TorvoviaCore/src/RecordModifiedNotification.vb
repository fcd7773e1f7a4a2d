Imports Torvovia.Interfaces

''' <summary>
''' Sent through IObjectEvents.SendNotification after a business object has saved a record.
''' </summary>
Public Class RecordModifiedNotification
    Implements INotification

    ''' <summary>The business object that saved.</summary>
    Public Property [Object] As Object
    Public Property Action As IObjectEvents.zalbeRexAction
End Class
