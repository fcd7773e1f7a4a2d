''' <summary>
''' Holds what an about screen shows: loaded assemblies, active console plug-ins, database version,
''' connection string and user name.
''' </summary>
Public Class AboutFormArguments

    Public Property AssemblyList As New List(Of System.Reflection.Assembly)
    Public Property ActivePlugIns As New List(Of Torvovia.WinUI.IConsolePlugIn)
    Public Property DatabaseVersion As String = String.Empty
    Public Property DbConnectionString As String = String.Empty
    Public Property UserName As String = String.Empty

End Class
