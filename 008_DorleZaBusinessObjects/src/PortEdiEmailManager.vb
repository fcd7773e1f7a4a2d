''' <summary>
''' Exposes the base manager's protected create, attach and send steps as public methods, used in
''' that order. No HTML flag is forwarded when creating, so message bodies are always plain text.
''' </summary>
Public Class PortEdiEmailManager
    Inherits EmailManager

    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Shadows Sub CreateMailMessage(toAddress As List(Of String), body As String, subject As String, Optional fromAddress As String = "", Optional bccAddress As String = "")
        MyBase.CreateMailMessage(toAddress, body, subject, fromAddress, bccAddress)
    End Sub

    Public Overloads Sub AddAttachment(tuple As Tuple(Of System.IO.Stream, String, String))
        MyBase.AddAttachment(tuple)
    End Sub

    Public Shadows Sub SendMailMessage()
        MyBase.SendMailMessage()
    End Sub

End Class
