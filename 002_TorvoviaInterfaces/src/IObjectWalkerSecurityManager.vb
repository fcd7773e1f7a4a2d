' Contract for applying security to UI objects. It loads security objects for an app user,
' optionally narrowed by parent type name, and returns them as a DataTable. It then applies rows
' to objects and raises SecurityApplied with the control, property name and value.
Imports System.Data
Imports Microsoft.VisualBasic

Public Interface IObjectWalkerSecurityManager

  Event SecurityApplied(control As Object, propertyName As String, value As Object)

  ReadOnly Property Enabled As Boolean
  ReadOnly Property SecuritySystemId As Constants.SecuritySystemIndex

  Sub LoadSecurityObjectsForAppUser(ByVal appUserId As Integer)
  Sub LoadSecurityObjectsForAppUserAndParentTypeName(appUserId As Integer, parentTypeName As String)


  Function GetSecurityObjectsForCurrentUserAndParentObject(ByVal appAssemblyName As String, ByVal parentName As String, ByVal childName As String, ByVal keyName As String) As DataTable


  Sub SecurityRun(ByVal obj As Object, oRow As Object, ByVal inheritingName As String)
  ''' <summary>
  ''' The second overload also passes the root object.
  ''' </summary>
  Sub SecurityRun(ByVal obj As Object, ByVal oRow As Object, ByVal rootObject As Object, ByVal inheritingName As String)

  Sub ApplyToObjectUsingSecurityRow(obj As Object, translatableControlRow As Object, securityRow As Object)

End Interface
