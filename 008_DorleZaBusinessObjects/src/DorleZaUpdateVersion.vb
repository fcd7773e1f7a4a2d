''' <summary>
''' Holds, as a shared constant, the database version string the application expects.
''' </summary>
Public NotInheritable Class DorleZaUpdateVersion
    Public Const EXPECTED_DATABASE_VERSION As String = "4.939"
End Class
