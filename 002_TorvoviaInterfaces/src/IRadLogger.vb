Public Interface IRadLogger


    ''' <summary>
    ''' IDalvaVanProvider.SetLogger takes an implementation of this single-method interface.
    ''' </summary>
    Sub Write(ByVal logMessage As String)

End Interface
