''' <summary>
''' User control class that declares no members in this code.
''' </summary>
Public Class TestUserControl

End Class
