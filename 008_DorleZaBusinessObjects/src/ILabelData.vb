''' <summary>
''' One label to print. Read LabelDefinition according to PrintFromByte: when it is true,
''' LabelDefinition holds hex strings rather than the plain definition from LabelTemplates.
''' </summary>
Public Interface ILabelData

    Property TemplateID() As Integer

    Property ErrorMessage() As String

    ''' <summary>
    ''' Just say where we're from
    ''' </summary>
    Property SourceRequest() As String

    ''' <summary>
    ''' Formatted Label Data
    ''' </summary>
    Property FormattedLabelData() As Generic.Dictionary(Of String, String)

    ''' <summary>
    ''' Tag values, keyed by tag name
    ''' </summary>
    Property LabelData() As Generic.Dictionary(Of String, String)

    Property DuplicateLabelCount() As Integer

    ''' <summary>
    ''' Label Definintion as it comes from LabelTemplates.LabelDefinition
    ''' </summary>
    Property LabelDefinition() As String

    ''' <summary>
    ''' When true LabelDefintion holds the hex string definintions of the lables
    ''' </summary>
    Property PrintFromByte() As Boolean
End Interface
