''' <summary>
''' Mobile model holding a grader's own GraderId and GraderCode alongside the inherited Id.
''' </summary>
<Serializable()>
Public Class MobileGraderModel
    Inherits BaseMobileModel

    Public Property GraderId As Integer
    Public Property GraderCode As String
End Class
