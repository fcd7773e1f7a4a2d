''' <summary>
''' Carries a grade's code and description with the inherited Id; the three-argument constructor
''' sets all three, while the empty one leaves them unset.
''' </summary>
Public Class MobileGradeModel
    Inherits BaseMobileModel
#Region "Properties"

    Public Property GradeCode As String
    Public Property GradeDescription As String

#End Region

#Region "Construction"
    Public Sub New()
    End Sub

    Public Sub New(gradeId As Integer, gradeCode As String, gradeDescription As String)

        Id = gradeId
        Me.GradeCode = gradeCode
        Me.GradeDescription = gradeDescription
    End Sub

#End Region

End Class
