Imports System.ComponentModel

Public Class ComponentResourceManagerWithGenericTypes

   Inherits ComponentResourceManager

   Public Sub New(type As Type, resourceName As String)

      ' The base constructor still takes the resource assembly from type; the base name it derives
      ' is replaced below.
      MyBase.New(type)

      'Since ComponentResourceManager uses the class name from the
      'TypeObject parameter.  To support generic types, we make the  
      'resource name equal to the expected format of 
      'ClassName + `1 (the + being your namespace separation in the 
      'real resource name).
      MyBase.BaseNameField = resourceName

   End Sub

End Class
