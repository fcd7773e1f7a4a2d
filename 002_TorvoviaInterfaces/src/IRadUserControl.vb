''' <summary>
''' ClearError takes no value, so it clears whatever SetError last set.
''' </summary>
Public Interface IRadUserControl

    ''' <summary>
    ''' Used in the UserControl to set an error on the surrounding control.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <remarks></remarks>
    Sub SetError(ByVal value As String)
    ''' <summary>
    ''' Clear any errors.
    ''' </summary>
    ''' <remarks></remarks>
    Sub ClearError()

End Interface
