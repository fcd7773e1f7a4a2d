''' <summary>The examples program's data files (examples/data) of the repository the tests run in.</summary>
Public Module ExampleFiles

    ''' <summary>examples/data, found upwards from the test's own folder.</summary>
    Public Function DataFolder() As String
        Dim dir = New IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        Do Until IO.File.Exists(IO.Path.Combine(dir.FullName, "examples", "data", "master.sql"))
            dir = dir.Parent
        Loop
        Return IO.Path.Combine(dir.FullName, "examples", "data")
    End Function

End Module
