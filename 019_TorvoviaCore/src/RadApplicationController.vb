' Keeps a registry of application objects keyed by ModuleKey and forwards object requests to the
' matching one. AddApplication rejects a second application with the same key, so each lookup
' finds at most one match. An unknown module key raises ArgumentException instead of returning
' Nothing.
Imports Torvovia.Interfaces

Public Class RadApplicationController
    Implements IRadApplicationController
    Private RadApplications As New List(Of IRadApplication)
    Public Sub AddApplication(ByVal radApp As IRadApplication) Implements IRadApplicationController.AddApplication

        ' SingleOrDefault returns Nothing when absent; the check below keeps keys unique.
        Dim radAppInstance = RadApplications.SingleOrDefault(Function(c) c.ModuleKey = radApp.ModuleKey)
        If radAppInstance Is Nothing Then
            'Warning only one Rad Application per Module Key etc.. 
            RadApplications.Add(radApp)
        Else
            ' The message starts with the current method name from reflection.
            Throw New ArgumentException(String.Format("{0} Error: Application with module key = {1} already added.", System.Reflection.MethodInfo.GetCurrentMethod.Name, radApp.ModuleKey))
        End If

    End Sub
    Public Function GetDataObject(ByVal moduleKey As String, ByVal dataObjectName As String) As IDataObject Implements IRadApplicationController.GetDataObject
        Dim radAppInstance = RadApplications.SingleOrDefault(Function(c) c.ModuleKey = moduleKey)
        If radAppInstance Is Nothing Then
            Throw New ArgumentException(String.Format("{0} Error: Application with module key = {1} not found.", System.Reflection.MethodInfo.GetCurrentMethod.Name, moduleKey))
        Else
            ' The named object is resolved entirely by the matching application.
            Return radAppInstance.GetDataObject(dataObjectName)
        End If

    End Function
    Public Function GetObject(ByVal moduleKey As String, ByVal dataObjectName As String) As Object Implements IRadApplicationController.GetObject
        Dim radAppInstance = RadApplications.SingleOrDefault(Function(c) c.ModuleKey = moduleKey)
        If radAppInstance Is Nothing Then
            Throw New ArgumentException(String.Format("{0} Error: Application with module key = {1} not found.", System.Reflection.MethodInfo.GetCurrentMethod.Name, moduleKey))
        Else
            Return radAppInstance.GetObject(dataObjectName)
        End If
    End Function
End Class
