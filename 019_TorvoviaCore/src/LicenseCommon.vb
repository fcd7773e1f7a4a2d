' Builds licence keys from hardware identifier strings, reversibly encodes text with a fixed
' repeating key, and writes a four-line licence file holding the encoded workstation list and the
' encoded licence key. Encode turns each character into three: the quotient and remainder of its
' code divided by the current key character's value, with the current second placed between them.
' DeCode reads back the first and third character of each triple, using the same key cycle, to
' rebuild the text.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Text
Imports System.IO
Module LicenseCommon
    Private Const RadEncodeKey As String = "3nCr5pt5"

    Public Function LicenseKeyCreate(ByVal HardwareIds As String) As String

        Dim LicenceKey As String
        Dim ch As String
        LicenceKey = ""
        ' Takes characters 5, 12, 19 and so on (1-based, every seventh), uppercases them and keeps
        ' only A–Z and 0–9; a 20-character input therefore yields at most three characters.
        For i As Integer = 5 To VB.Len(HardwareIds) Step 7
            ch = VB.UCase(VB.Mid(HardwareIds, i, 1))
            Select Case VB.Asc(ch)
                Case 65 To 90, 48 To 57
                    LicenceKey = LicenceKey & ch
            End Select
        Next i
        Return LicenceKey

    End Function


    ''' <summary>
    ''' The output is three times the length of the input, and its middle characters depend on the
    ''' clock, but DeCode still returns the original text.
    ''' </summary>
    Public Function Encode(ByVal value As String) As String
        Return EncryptText(value, RadEncodeKey)
    End Function
    Public Function DeCode(ByVal value As String) As String
        Return DecryptText(value, RadEncodeKey)
    End Function
    Private Function EncryptText(ByVal value As String, ByVal KeyValue As String) As String
        Dim KeyNum As Integer

        Dim EncodedValue As String
        KeyNum = 0
        EncodedValue = ""
        For i As Integer = 1 To VB.Len(value)
            KeyNum = KeyNum + 1
            ' After the last key character the cycle restarts at the first; DecryptText must
            ' advance its counter the same way, once per character, or decoding shifts.
            If KeyNum > VB.Len(KeyValue) Then
                KeyNum = 1
            End If
            EncodedValue = EncodedValue & EncryptChar(VB.Mid(value, i, 1), VB.Mid(KeyValue, KeyNum, 1))
        Next i
        Return EncodedValue

    End Function

    Private Function DecryptText(ByVal value As String, ByVal KeyValue As String) As String
        Dim KeyNum As Integer
        Dim EncodedValue As String
        KeyNum = 0
        EncodedValue = ""

        Try
            ' Steps by three because each source character was encoded as a triple; the middle
            ' (seconds) character is skipped.
            For i As Integer = 1 To VB.Len(value) Step 3
                KeyNum = KeyNum + 1
                If KeyNum > VB.Len(KeyValue) Then
                    KeyNum = 1
                End If
                EncodedValue = EncodedValue & DecryptChar(VB.Mid(value, i, 1), VB.Mid(value, i + 2, 1), VB.Mid(KeyValue, KeyNum, 1))
            Next i

            Return EncodedValue
        Catch ex As Exception
            ' Any failure, such as Chr receiving an out-of-range code from malformed input, is
            ' reported as one generic SystemException.
            Throw New SystemException("Licence has been corrupted or is invalid.")
        End Try
    End Function

    Private Function EncryptChar(ByVal value As String, ByVal KeyChar As String) As String
        Dim KeyVal As Integer
        Dim CharVal As Integer
        Dim DivValue As Integer
        Dim RemainValue As Integer
        KeyVal = VB.Asc(KeyChar) - 32
        CharVal = VB.Asc(value)
        DivValue = CharVal \ KeyVal
        RemainValue = CharVal - (KeyVal * DivValue)
        ' Example: character code 65 with a key value of 10 gives quotient 6 and remainder 5, so
        ' the output is Chr(38), the seconds character (32–91), then Chr(37).
        Return Chr(DivValue + 32) & Chr(CInt(VB.Val(VB.Format(Now, "ss")) + 32)) & Chr(RemainValue + 32)
    End Function

    Private Function DecryptChar(ByVal value As String, ByVal value2 As String, ByVal KeyChar As String) As String
        Dim DecVal As Integer = 0
        Dim DecVal2 As Integer = 0
        Dim KeyVal As Integer = 0

        DecVal = VB.Asc(VB.Mid(value, 1, 1)) - 32
        KeyVal = VB.Asc(VB.Mid(KeyChar, 1, 1)) - 32
        DecVal2 = VB.Asc(VB.Mid(value2, 1, 1)) - 32
        ' Reverses EncryptChar: with quotient 6, key value 10 and remainder 5, 6*10+5 gives 65.
        Return Chr((DecVal * KeyVal) + DecVal2)

    End Function

    ''' <summary>
    ''' Writes, in order, a header line, the encoded workstations, the encoded key and a footer
    ''' line, each ending in CRLF. File.Create overwrites any existing file, and GetBytes writes no
    ''' byte-order mark.
    ''' </summary>
    Public Sub LicenseFileCreate(ByVal path As String, ByVal workstationsSerialIds As String, ByVal LicenceKey As String)

        Dim EncodedWorkstations As String = Encode(workstationsSerialIds)
        Dim encodedLicense As String = Encode(LicenceKey)

        ' Create or overwrite the file. 
        Dim fs As FileStream = File.Create(path)

        ' Add text to the file. 
        Dim info As Byte() = New UTF8Encoding(True).GetBytes("*** Vellevik Software Limited Copyright - All rights reserved***" & vbCrLf)
        fs.Write(info, 0, info.Length)

        info = New UTF8Encoding(True).GetBytes(EncodedWorkstations & vbCrLf)
        fs.Write(info, 0, info.Length)

        info = New UTF8Encoding(True).GetBytes(encodedLicense & vbCrLf)
        fs.Write(info, 0, info.Length)

        info = New UTF8Encoding(True).GetBytes("***************************************************************" & vbCrLf)
        fs.Write(info, 0, info.Length)

        fs.Close()

    End Sub
End Module
