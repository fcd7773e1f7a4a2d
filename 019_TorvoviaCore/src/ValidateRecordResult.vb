Imports Torvovia.Interfaces

''' <summary>
''' One failure found by ValidateRecord: the field it concerns and the message for the user.
''' </summary>
<Serializable()>
Public Class ValidateRecordResult
    Implements IValidateRecordResult

    ''' <summary>
    ''' Set by CoreApplication; when set, messages are translated for the current user.
    ''' </summary>
    Public Shared Property SysArgs As ISystemArguments

    Public Property FieldName As String Implements IValidateRecordResult.FieldName
    Public Property ErrorMessage As String Implements IValidateRecordResult.ErrorMessage

    Public Sub New()
    End Sub

    Public Sub New(ByVal fieldName As String, ByVal errorMessage As String)
        Me.FieldName = fieldName
        Me.ErrorMessage = errorMessage
    End Sub

    ''' <summary>
    ''' The messages of the given results, one per line, in the user's language when SysArgs is set.
    ''' </summary>
    Public Function ValidateRecordResultsToString(ByVal errors As List(Of IValidateRecordResult)) As String Implements IValidateRecordResult.ValidateRecordResultsToString
        If errors Is Nothing Then Return String.Empty
        Dim text As String = String.Join(vbCrLf, errors.Select(Function(e) e.ErrorMessage))
        If SysArgs IsNot Nothing AndAlso SysArgs.CoreApp IsNot Nothing AndAlso SysArgs.CoreApp.Translator IsNot Nothing Then text = SysArgs.CoreApp.Translator.TranslateText(text)
        Return text
    End Function

    ''' <summary>
    ''' Adds the results of another validation to the list (nothing when either is missing).
    ''' </summary>
    Public Shared Sub AppendErrors(ByVal errors As List(Of IValidateRecordResult), ByVal moreErrors As List(Of IValidateRecordResult))
        If errors Is Nothing OrElse moreErrors Is Nothing Then Exit Sub
        errors.AddRange(moreErrors)
    End Sub

End Class
