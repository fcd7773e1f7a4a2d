Imports Torvovia.Interfaces

''' <summary>
''' Password rules of the application registry (length, complexity, age, history), the storage form
''' of passwords and other secrets, and the check of a typed password against the stored one.
''' </summary>
Public Class UserAuthentication

    ''' <summary>
    ''' Kinds of character a password may be required to contain. The required count of each (0-3) is
    ''' packed into AppRegistry.PasswordComplexity, two bits per kind.
    ''' </summary>
    Public Enum PasswordValidationCriteria
        UpperCase
        LowerCase
        Digit
        Symbol
    End Enum

    Public Enum PasswordAgeValidationResult
        Ok
        Expiring
        Expired
    End Enum

    ''' <summary>
    ''' Days before expiry from which the logon warns that the password is expiring.
    ''' </summary>
    Private Const EXPIRY_WARNING_DAYS As Integer = 7

    ''' <summary>
    ''' Multiplier of a criterion in the packed complexity value (1, 4, 16, 64).
    ''' </summary>
    Public Shared Function PasswordValidationEnumValues(ByVal criterion As PasswordValidationCriteria) As Integer
        Return 1 << (2 * CInt(criterion))
    End Function

    ''' <summary>
    ''' The required count of each kind of character, unpacked from the complexity value.
    ''' </summary>
    Public Shared Function GetConstraints(ByVal passwordComplexity As Integer) As Dictionary(Of PasswordValidationCriteria, Integer)
        Dim result As New Dictionary(Of PasswordValidationCriteria, Integer)
        For Each c As PasswordValidationCriteria In [Enum].GetValues(GetType(PasswordValidationCriteria))
            result(c) = (passwordComplexity \ PasswordValidationEnumValues(c)) And 3
        Next
        Return result
    End Function

    Private Shared Function CountOf(ByVal password As String, ByVal criterion As PasswordValidationCriteria) As Integer
        Select Case criterion
            Case PasswordValidationCriteria.UpperCase
                Return password.Count(Function(ch) Char.IsUpper(ch))
            Case PasswordValidationCriteria.LowerCase
                Return password.Count(Function(ch) Char.IsLower(ch))
            Case PasswordValidationCriteria.Digit
                Return password.Count(Function(ch) Char.IsDigit(ch))
            Case Else
                Return password.Count(Function(ch) Not Char.IsLetterOrDigit(ch))
        End Select
    End Function

    ''' <summary>
    ''' Checks a new password against the registry rules: minimum length, the complexity counts, the
    ''' minimum age of the current password and, when retention applies, the stored previous passwords.
    ''' </summary>
    Public Shared Function ValidatePassword(ByVal sysArgs As ISystemArguments, ByVal password As String, ByVal passwordHistory As SerialisableQueue(Of String), ByVal passwordChangedDate As Date, ByRef errorMessage As String) As Boolean
        Dim reg As New AppRegistry(sysArgs)
        Dim errors As New List(Of String)
        If password Is Nothing Then password = String.Empty
        If password.Length < reg.PasswordMinimumLength Then errors.Add($"The password must be at least {reg.PasswordMinimumLength} characters long.")
        For Each kvp As KeyValuePair(Of PasswordValidationCriteria, Integer) In GetConstraints(reg.PasswordComplexity)
            If CountOf(password, kvp.Key) < kvp.Value Then errors.Add($"The password must contain at least {kvp.Value} {Util.ConvertPascalCase(kvp.Key.ToString).ToLower} character(s).")
        Next
        If reg.PasswordMinimumAge > 0 AndAlso passwordChangedDate > Date.MinValue AndAlso passwordChangedDate.AddDays(reg.PasswordMinimumAge) > Now Then
            errors.Add($"The password cannot be changed within {reg.PasswordMinimumAge} day(s) of the last change.")
        End If
        If reg.ApplyPasswordPolicyRetention AndAlso passwordHistory IsNot Nothing Then
            For Each stored As String In passwordHistory
                If VerifyPassword(password, stored) Then
                    errors.Add("The password has been used before.")
                    Exit For
                End If
            Next
        End If
        errorMessage = String.Join(vbCrLf, errors)
        Return errors.Count = 0
    End Function

    ''' <summary>
    ''' Ok, Expiring (within a week of AppRegistry.PasswordMaximumAge days) or Expired; no maximum age means Ok.
    ''' </summary>
    Public Shared Function ValidatePasswordAge(ByVal sysArgs As ISystemArguments, ByVal passwordChangedDate As Date, ByVal ignoreWarning As Boolean, ByRef message As String) As PasswordAgeValidationResult
        Dim maxAge As Integer = New AppRegistry(sysArgs).PasswordMaximumAge
        message = String.Empty
        If maxAge <= 0 Then Return PasswordAgeValidationResult.Ok
        Dim expires As Date = passwordChangedDate.AddDays(maxAge)
        If expires <= Now Then
            message = "Your password has expired. Please ask an administrator to reset it."
            Return PasswordAgeValidationResult.Expired
        End If
        If Not ignoreWarning AndAlso expires <= Now.AddDays(EXPIRY_WARNING_DAYS) Then
            message = $"Your password expires on {expires:d}. Please change it."
            Return PasswordAgeValidationResult.Expiring
        End If
        Return PasswordAgeValidationResult.Ok
    End Function

    ''' <summary>
    ''' The stored (encrypted) form of a password or other secret.
    ''' </summary>
    Public Shared Function EncryptString(ByVal value As String) As String
        Return RadEncrypt.SimpleEncrypt(RadEncrypt.EncryptMethodIndex.Other, value)
    End Function

    Public Shared Function EncryptStringForStorage(ByVal value As String) As String
        Return EncryptString(value)
    End Function

    Public Shared Function DecryptString(ByVal value As String) As String
        Return RadEncrypt.SimpleDecrypt(RadEncrypt.EncryptMethodIndex.Other, value)
    End Function

    ''' <summary>
    ''' True when the typed password matches the stored one, which is either a bcrypt hash or the
    ''' encrypted form written by EncryptString.
    ''' </summary>
    Public Shared Function VerifyPassword(ByVal password As String, ByVal storedPassword As String) As Boolean
        If String.IsNullOrEmpty(storedPassword) Then Return String.IsNullOrEmpty(password)
        If storedPassword.StartsWith("$2") Then Return New AccessControl.PasswordFactory(Nothing).CheckPasswordAgainstHash(password, storedPassword)
        Return EncryptString(password) = storedPassword
    End Function

End Class
