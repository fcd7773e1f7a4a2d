''' <summary>
''' Runs tests through RunTests and reports each test's start, completion message or exception
''' through events.
''' </summary>
Public Interface IBusinessObjectTester
    Event BeginTest(ByVal sender As Object, ByVal testName As String)
    Event TestCompleted(ByVal sender As Object, ByVal testName As String, ByVal testMessage As String)
    Event TestError(ByVal sender As Object, ByVal testName As String, ByVal ex As Exception)

    Sub RunTests()

End Interface
