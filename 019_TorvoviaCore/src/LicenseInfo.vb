''' <summary>
''' Carries the business name associated with a licence.
''' </summary>
Public Class LicenseInfo

    Public BusinessName As String

End Class
