''' <summary>
''' Every member here requires a computer name. ISeltaRenApplication offers Bool, Double and
''' Int32 accessors that leave the computer name out.
''' </summary>
Public Interface IRadComputerRegistry

    ''' <summary>
    ''' Takes the same computer, branch and key triple as the getters below, but returns an
    ''' IMethodResult instead of a value.
    ''' </summary>
    Function OpenRecordByComputerNameBranchNameKeyName(ByVal computerName As String, ByVal branchName As String, ByVal keyName As String) As IMethodResult

    ''' <summary>
    ''' Each getter puts the computer name first and then follows the branch and key order of
    ''' IRadAppRegistry, with no Bytes or Image pair. GetText again is the one getter without a
    ''' default.
    ''' </summary>
    Function GetValue(ByVal ComputerName As String, ByVal BranchName As String, ByVal KeyName As String, ByVal szDefault As String) As String
    Function GetInt32(ByVal ComputerName As String, ByVal BranchName As String, ByVal KeyName As String, ByVal DefaultValue As Int32) As Int32
    Function GetDouble(ByVal ComputerName As String, ByVal BranchName As String, ByVal KeyName As String, ByVal DefaultValue As Double) As Double
    Function GetText(ByVal ComputerName As String, ByVal BranchName As String, ByVal KeyName As String) As String
    Function GetBool(ByVal ComputerName As String, ByVal BranchName As String, ByVal KeyName As String, ByVal bDefault As Boolean) As Boolean

    ''' <summary>
    ''' Each setter matches a getter of the same type. SetBool calls its branch and key arguments
    ''' szBranchName and szKeyName but keeps the same argument order as the others.
    ''' </summary>
    Sub SetValue(ByVal ComputerName As String, ByVal BranchName As String, ByVal KeyName As String, ByVal Value As String)
    Sub SetInt32(ByVal ComputerName As String, ByVal BranchName As String, ByVal KeyName As String, ByVal Value As Int32)
    Sub SetDouble(ByVal ComputerName As String, ByVal BranchName As String, ByVal KeyName As String, ByVal Value As Double)
    Sub SetText(ByVal ComputerName As String, ByVal BranchName As String, ByVal KeyName As String, ByVal szXMLValue As String)
    Sub SetBool(ByVal ComputerName As String, ByVal szBranchName As String, ByVal szKeyName As String, ByVal Value As Boolean)

End Interface
