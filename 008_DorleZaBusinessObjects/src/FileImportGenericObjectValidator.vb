' Validates an imported object code. An empty required code fails, an empty optional code becomes
' "N/A" and returns NotApplicable, and any other code succeeds unchanged.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus
Public Class FileImportGenericObjectValidator

    Public Shared Function ValidateObjectCode(ByRef code As String, ByVal requiredField As Boolean) As IMethodResult
        If requiredField AndAlso String.IsNullOrEmpty(code) Then
            Return New MethodResult(MethodResultStatus.ValidationFailed)
        Else
            If String.IsNullOrEmpty(code) Then
                ' The code is passed ByRef, so the caller's variable receives the placeholder.
                code = "N/A"
                Return New MethodResult(MethodResultStatus.NotApplicable)
            End If
        End If
        Return New MethodResult(MethodResultStatus.Success)
    End Function

End Class
