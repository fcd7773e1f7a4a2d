' Creates IDataFetch fetchers from a type name, looked up without regard to case in the executing
' assembly; an unknown name yields Nothing.
Imports System.Reflection

Public Class DataFetchFactory
    Private ReadOnly _assembly As Assembly

    Public Sub New()
        _assembly = Assembly.GetExecutingAssembly()
    End Sub

    Public Function GetDataFetchInstance(objectName As String) As IDataFetch
        Return CType(_assembly.CreateInstance(objectName, True), IDataFetch)
    End Function
End Class
