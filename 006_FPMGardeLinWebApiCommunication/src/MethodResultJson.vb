' Carries a method result in a serializable shape and rebuilds a MethodResult from it, copying the
' status, error message, warning message and validation errors.
Imports System.Collections.Generic
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class MethodResultJson
    Public Result As IMethodResult.MethodResultStatus
    Public ErrorMessage As String
    Public WarningMessage As String
    Public ValidationErrors As New List(Of ValidateRecordResultJson)

    Public Function ToMethodResult() As MethodResult

        Dim methodResult = New MethodResult(Me.Result, Me.ErrorMessage)
        methodResult.WarningMessage = Me.WarningMessage

        ' Each validation entry becomes a new ValidateRecordResult with its field name and
        ' message, so an empty list adds nothing.
        For Each vErr In Me.ValidationErrors
            methodResult.ValidationErrors.Add(New ValidateRecordResult(vErr.FieldName, vErr.ErrorMessage))
        Next

        Return methodResult

    End Function

End Class
