''' <summary>
''' Translates text and control captions for the current TranslationId.
''' </summary>
Public Interface IObjectWalkerTranslator

  ''' <summary>
  ''' Set to true if suing Mister Translate online translation service
  ''' </summary>
  Property RaiseTextTranslationCalls() As Boolean

  Event TextTranslationRequested(sender As Object, text As String)

  Function GetTextTranslation(text As String) As String
  ''' <summary>
  ''' Translates text - if required
  ''' </summary>
  Function TranslateText(ByVal messageString As String) As String
  ''' <summary>
  ''' Translates text (ignoring RadTranslationContext) - if required
  ''' </summary>
  Function TranslateTextForPivotReport(ByVal messageString As String) As String

  ''' <summary>
  ''' Translates Control captions, DropDown Menus etc... - if required
  ''' </summary>
  Sub TranslateControlText(ByVal uiObject As Object, ByVal textPropertyName As String)
  ''' <summary>
  ''' Translates Control captions, DropDown Menus etc... - if required
  ''' </summary>
  Sub TranslateControlText(uiObject As Object, textPropertyName As String, controlText As String)

  ''' <summary>
  ''' Read-only here. The translate calls are documented as acting only when translation is
  ''' required.
  ''' </summary>
  ReadOnly Property Enabled As Boolean


  Property TranslationId As Integer

  Property IgnoreMnemonics As Boolean

End Interface
