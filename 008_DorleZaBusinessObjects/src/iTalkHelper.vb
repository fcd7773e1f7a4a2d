' Validates and reads field-bin messages that arrive already split into an array of fields, with
' node, message type, subtype and drop at the positions given by EvdaNiaMessageFormat. Every
' method turns an exception into a failed result, an empty string or zero instead of throwing.
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class ITalkHelper

#Region "enums and constants"
    Public Enum EvdaNiaMessageFormat
        Node = 0
        MessageType = 1
        MessageSubType = 2
        Drop = 3
    End Enum

    Public Const SUBTYPE_MSG_PING As String = "0"
    Public Const SUBTYPE_MSG_FIELDBIN As String = "2"
    Public Const SUBTYPE_MSG_REJECTBIN As String = "3"
    Public Const SUBTYPE_MSG_SCHEDULE As String = "4"
    Public Const MESSAGETYPE As String = "8"
    Public Const EVDANIA_DEMLIMITER As String = "|"
    Public Const NO_BIN_NUM As String = "12345XXXX12345"
#End Region

    Public Shared Function ValidateFieldBinInput(ByVal input() As String) As IMethodResult

        Try
            ' Only arrays of 5 or 7 fields are accepted, so splitting "a|8|2|B1|12.5" on the
            ' delimiter passes with 5 fields.
            If Not ((input.Count = 5) Or (input.Count = 7)) Then
                'this message is not in the correct format
                Return New MethodResult(IMethodResult.MethodResultStatus.Failed)
            End If

            ' Position 2 is the subtype slot and must equal the field-bin code "2".
            If input(2) <> SUBTYPE_MSG_FIELDBIN Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Failed)
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.OK)

        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed)
        End Try

    End Function

    Public Shared Function FieldBinNumber(ByVal input() As String) As String

        Try
            ' Returns the drop field at position 3, or an empty string when the array is too short
            ' or null.
            Return input(EvdaNiaMessageFormat.Drop)
        Catch ex As Exception
            Return String.Empty
        End Try

    End Function

    Public Shared Function FieldBinWeight(input() As String) As Decimal

        Try
            ' The weight at position 4 becomes 0 when it is missing or not numeric, so a zero
            ' cannot be told apart from a bad message.
            Return CDec(input(4))
        Catch ex As Exception
            Return 0D
        End Try

    End Function

End Class
