' Holds the id, old id, concurrency stamp, deletion date and error-message list that every mobile
' transfer model inherits. AppendValidationErrors replaces the list according to an
' IMethodResult's status, while AppendValidationError adds a single message.
Imports Torvovia.Interfaces
<Serializable()>
Public Class BaseMobileModel
    Public Property Id As Integer
    Public Property OldId As Integer
    Public Property ConcurTimeStamp As Byte()
    Public Property DeletedDate As Date = Constants.EmptyDateValue
    Public Property ValidationErrors As New List(Of String)

    Public Sub AppendValidationErrors(methodResult As IMethodResult)
        Select Case methodResult.Result
            Case IMethodResult.MethodResultStatus.ValidationFailed

                ValidationErrors = (From v As IValidateRecordResult In methodResult.ValidationErrors Select v.ErrorMessage).ToList

            Case IMethodResult.MethodResultStatus.SaveDBFailed
                ValidationErrors = New List(Of String) From {methodResult.ErrorMessage}
            Case Else
                ' Any other status, success included, leaves an empty list, so earlier messages
                ' are cleared.
                ValidationErrors = New List(Of String)

        End Select
    End Sub

    Public Sub AppendValidationError(errorMessage As String)
        If ValidationErrors Is Nothing Then ValidationErrors = New List(Of String)
        ValidationErrors.Add(errorMessage)
    End Sub

End Class
