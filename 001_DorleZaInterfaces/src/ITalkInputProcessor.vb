''' <summary>
''' Declares setup and teardown of an ITalk link, which raises connection-state and message events.
''' </summary>
Public Interface ITalkInputProcessor
    Sub InitITalk()
    Sub DisposeITalk()

    Event Connected(ByVal state As Integer)
    Event NewMessage(ByVal msg As String)
End Interface
