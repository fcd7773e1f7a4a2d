' Gives mobile clients a call outcome as a success flag and a message. It can start empty
' (success), or be built from an IMethodResult or from an exception (always failure).
Imports Torvovia.Interfaces

<Serializable>
Public Class MobileResponseModel

    Public Property Result As Boolean = True
    Public Property ErrorMessage As String = String.Empty

    Public Sub New()

    End Sub

    Public Sub New(methodResult As IMethodResult)

        Result = methodResult.IsSuccessful
        ErrorMessage = methodResult.ErrorMessage
        If methodResult.ValidationErrors.Count > 0 Then
            Dim errorMessages As String = String.Join(vbCrLf, methodResult.ValidationErrors.Select(Function(v) v.ErrorMessage))
            ' A line break is added only when both a message and validation errors exist, e.g.
            ' message "Failed" with errors "A" and "B" gives three lines.
            If (ErrorMessage.Length > 0) Then
                ErrorMessage = ErrorMessage + vbCrLf
            End If
            ErrorMessage = ErrorMessage + errorMessages
        End If

    End Sub

    Public Sub New(ex As Exception)

        Result = False
        ErrorMessage = ex.Message

    End Sub

End Class
