''' <summary>
''' Publicly wraps the base manager's protected steps: create the message, add one or several
''' attachments, then send. AddAttachments stops at the first failing attachment. CreateMailMessage
''' forwards no HTML flag, so bodies are always sent as plain text.
''' </summary>
Public Class GenericEmailManager
    Inherits EmailManager

    Public Sub New(sysargs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysargs)
    End Sub

    Public Shadows Sub CreateMailMessage(toAddress As List(Of String), body As String, subject As String, Optional fromAddress As String = "", Optional bccAddress As String = "")
        MyBase.CreateMailMessage(toAddress, body, subject, fromAddress, bccAddress)
    End Sub

    Public Overloads Sub AddAttachments(tuples As IEnumerable(Of Tuple(Of System.IO.Stream, String, String)))
        MyBase.AddAttachments(tuples)
    End Sub

    Public Overloads Sub AddAttachment(tuple As Tuple(Of System.IO.Stream, String, String))
        MyBase.AddAttachment(tuple)
    End Sub

    Public Shadows Sub SendMailMessage()
        MyBase.SendMailMessage()
    End Sub
End Class
