Public Interface IRadBaseFormManager

    ''' <summary>
    ''' SysArgs exposes the same ISystemArguments type that ISeltaRenApplication and
    ''' IRGDataObject expose.
    ''' </summary>
    ReadOnly Property SysArgs() As ISystemArguments

    ''' <summary>
    ''' Settings read and written by branch and key; GetValue is given the value to use when
    ''' nothing is stored.
    ''' </summary>
    Function GetValue(ByVal branchName As String, ByVal keyName As String, ByVal defaultValue As String) As String
    Sub SetValue(ByVal branchName As String, ByVal keyName As String, ByVal value As String)

    ''' <summary>
    ''' Returns the translation for the given string
    ''' </summary>
    ''' <param name="textToTranslate"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function GetTextTranslation(ByVal textToTranslate As String) As String

    ReadOnly Property UseEnterKeyAsTab() As Boolean

End Interface
