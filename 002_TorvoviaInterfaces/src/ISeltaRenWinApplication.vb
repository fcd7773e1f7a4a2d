Public Interface ISeltaRenWinApplication

    ''' <summary>
    ''' ctrl is typed Object, so the compiler checks nothing about what is passed.
    ''' </summary>
    Sub SetLayoutControlItemVisibilityOfControlIfExists(ByVal ctrl As Object, ByVal visibleValue As Boolean)

    ''' <summary>
    ''' Opens the screen for a navigation key; False when the key is not known.
    ''' </summary>
    Function ShowByKeyObject(ByVal key As Object) As Boolean

    Property CatchUnhandledExceptions() As Boolean
    Property ModulesManifestFile As String

End Interface
