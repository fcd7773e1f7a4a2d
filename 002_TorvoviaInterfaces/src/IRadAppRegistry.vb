' Stores and reads application-wide settings addressed by a branch name and a key name. There is a
' Get and a Set for each of seven kinds: string value, Int32, Boolean, Double, text, bytes and
' Image. System.Drawing is imported only for the Image pair.
Imports System.Drawing

Public Interface IRadAppRegistry
    Function GetValue(ByVal szBranchName As String, ByVal szKeyName As String, ByVal szDefault As String) As String
    Function GetInt32(ByVal BranchName As String, ByVal KeyName As String, ByVal DefaultValue As Integer) As Integer
    Function GetBool(ByVal BranchName As String, ByVal KeyName As String, ByVal DefaultValue As Boolean) As Boolean
    Function GetDouble(ByVal BranchName As String, ByVal KeyName As String, ByVal DefaultValue As Double) As Double
    ''' <summary>
    ''' GetText, GetBytes and GetImage take no default, unlike the four getters above them, and
    ''' SetText names its argument szXMLValue.
    ''' </summary>
    Function GetText(ByVal szBranchName As String, ByVal szKeyName As String) As String
    Function GetBytes(ByVal szBranchName As String, ByVal szKeyName As String) As Byte()
    Function GetImage(ByVal szBranchName As String, ByVal szKeyName As String) As Image

    Sub SetValue(ByVal szBranchName As String, ByVal szKeyName As String, ByVal szValue As String)
    Sub SetInt32(ByVal BranchName As String, ByVal KeyName As String, ByVal Value As Int32)
    Sub SetBool(ByVal BranchName As String, ByVal KeyName As String, ByVal Value As Boolean)
    Sub SetDouble(ByVal BranchName As String, ByVal KeyName As String, ByVal Value As Double)
    Sub SetText(ByVal szBranchName As String, ByVal szKeyName As String, ByVal szXMLValue As String)
    Sub SetBytes(ByVal szBranchName As String, ByVal szKeyName As String, ByVal value As Byte())
    Sub SetImage(ByVal szBranchName As String, ByVal szKeyName As String, ByVal value As Image)

End Interface
