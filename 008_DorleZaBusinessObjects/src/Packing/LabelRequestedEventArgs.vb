' Carries one label print request to LabelRequested handlers: the target drop id and code, the
' label template id, the parsed request data and an error message.
Namespace Packing
Public Class LabelRequestedEventArgs : Inherits System.EventArgs
    Public Property DropID As Integer
    Public Property DropCode As String
    Public Property TemplateID As Integer
    Public Property OriginalRequestData As ILBLData
    Public Property ErrorMessage As String
    Public Sub New()

    End Sub

    Public Sub New(dropId As Integer, dropCode As String, templateId As Integer, origReq As ILBLData)
        ' Chains to the full constructor with an empty error message, so ErrorMessage is not
        ' Nothing on this path.
        Me.New(dropId, dropCode, templateId, origReq, String.Empty)
    End Sub
    Public Sub New(dropId As Integer, dropCode As String, templateId As Integer, origReq As ILBLData, errorMessage As String)
        Me.DropID = dropId
        Me.DropCode = dropCode
        Me.TemplateID = templateId
        Me.OriginalRequestData = origReq
        Me.ErrorMessage = errorMessage
    End Sub
End Class
End Namespace
