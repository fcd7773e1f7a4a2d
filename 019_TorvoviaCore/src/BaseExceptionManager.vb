''' <summary>
''' What an exception report needs: the machine, the application version and the full text of an
''' exception with its inner exceptions. The UI managers inherit it.
''' </summary>
Public Class BaseExceptionManager

    Public Shared ReadOnly Property CurrentMachineName As String
        Get
            Return Environment.MachineName
        End Get
    End Property

    ''' <summary>
    ''' Version of the program that is running (the entry assembly, else this one).
    ''' </summary>
    Public Shared ReadOnly Property CurrentApplicationVersion As String
        Get
            Dim asm As Reflection.Assembly = If(Reflection.Assembly.GetEntryAssembly(), GetType(BaseExceptionManager).Assembly)
            Return asm.GetName.Version.ToString
        End Get
    End Property

    ''' <summary>
    ''' Message of the exception followed by those of its inner exceptions.
    ''' </summary>
    Public Shared Function GetExceptionMessage(ByVal ex As Exception) As String
        Dim sb As New Text.StringBuilder
        While ex IsNot Nothing
            If sb.Length > 0 Then sb.AppendLine()
            sb.Append(ex.Message)
            ex = ex.InnerException
        End While
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Type, message and stack trace of the exception and of each inner exception; empty for Nothing.
    ''' </summary>
    Public Shared Function ExceptionToString(ByVal ex As Exception) As String
        Dim sb As New Text.StringBuilder
        Dim level As Integer = 0
        While ex IsNot Nothing
            If level > 0 Then sb.AppendLine().AppendLine($"--- Inner exception {level} ---")
            sb.AppendLine($"{ex.GetType.FullName}: {ex.Message}")
            If ex.StackTrace IsNot Nothing Then sb.AppendLine(ex.StackTrace)
            ex = ex.InnerException
            level += 1
        End While
        Return sb.ToString
    End Function

End Class
