' Interface for getting a name from a reflected member and a type name.
Imports System.Reflection
Public Interface IBOQuery
  Function GetAttributeName(ByVal m As MemberInfo) As String
  Function GetTypeName() As String
End Interface
