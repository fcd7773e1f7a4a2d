Public Interface ISeltaRenWinApplication

    ''' <summary>
    ''' ctrl is typed Object, so the compiler checks nothing about what is passed.
    ''' </summary>
    Sub SetLayoutControlItemVisibilityOfControlIfExists(ByVal ctrl As Object, ByVal visibleValue As Boolean)

End Interface
