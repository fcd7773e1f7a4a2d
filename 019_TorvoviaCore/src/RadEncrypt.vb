' Encrypts and decrypts short strings with DES, producing and accepting Base64 text. Both
' directions get the key from GetEncryptKey by the chosen EncryptMethodIndex and use the same
' fixed eight-byte IV. A value must therefore be decrypted with the same index it was encrypted
' with. Null or empty input yields an empty string in either direction.
Imports System.Security.Cryptography
Imports System.Text
Imports System.IO

Public Class RadEncrypt

	Public Enum EncryptMethodIndex
		Other = 0
		ConnectionString = 1
		UserName = 2
	End Enum

	Public Shared Function SimpleEncrypt(encryptMethod As EncryptMethodIndex, pstrText As String) As String
		If String.IsNullOrEmpty(pstrText) Then
			Return String.Empty
		End If
		Dim Key As String = GetEncryptKey(encryptMethod)
		Dim bSBOSecretKey As Byte() = {}
		Dim IV As Byte() = New Byte() {&H12, &H34, &H56, &H78, &H90, &HAB, &HCD, &HEF}
		' DES needs an eight-byte key, so only the first eight characters of the selected key
		' string are used; a shorter key makes Substring throw.
		bSBOSecretKey = ASCIIEncoding.UTF8.GetBytes(Key.Substring(0, 8))
		Dim des As New Security.Cryptography.DESCryptoServiceProvider
		Dim inputByteArray() As Byte = Encoding.UTF8.GetBytes(pstrText)
		Dim mStream As New MemoryStream
		Dim cStream As New CryptoStream(mStream, des.CreateEncryptor(bSBOSecretKey, IV), CryptoStreamMode.Write)
		cStream.Write(inputByteArray, 0, inputByteArray.Length)
		cStream.FlushFinalBlock()

		Return Convert.ToBase64String(mStream.ToArray)
	End Function

	Public Shared Function SimpleDecrypt(encryptMethod As EncryptMethodIndex, pstrText As String) As String
		If String.IsNullOrEmpty(pstrText) Then
			Return String.Empty
		End If
		' Puts back '+' characters that turn into spaces when Base64 text passes through URL
		' decoding.
		pstrText = pstrText.Replace(" ", "+")
		Dim Key As String = GetEncryptKey(encryptMethod)
		Dim bSBOSecretKey As Byte() = {}
		Dim IV As Byte() = New Byte() {&H12, &H34, &H56, &H78, &H90, &HAB, &HCD, &HEF}
		Dim inputByteArray() As Byte = New Byte(pstrText.Length - 1) {}
		bSBOSecretKey = ASCIIEncoding.UTF8.GetBytes(Key.Substring(0, 8))
		Dim des As New Security.Cryptography.DESCryptoServiceProvider
		inputByteArray = Convert.FromBase64String(pstrText)
		Dim mStream As New MemoryStream
		Dim cStream As New CryptoStream(mStream, des.CreateDecryptor(bSBOSecretKey, IV), CryptoStreamMode.Write)
		cStream.Write(inputByteArray, 0, inputByteArray.Length)
		cStream.FlushFinalBlock()

		Return Encoding.UTF8.GetString(mStream.ToArray)

	End Function

	''' <summary>
	''' Any enum value not listed, including Other, falls to the default key.
	''' </summary>
	Private Shared Function GetEncryptKey(encryptMethod As EncryptMethodIndex) As String
		'this is not really that secure but is better than plain text for the storage of the connection strings
		Select Case encryptMethod
			Case EncryptMethodIndex.ConnectionString
				Return "<CONNECTION_STRING_KEY>"
			Case EncryptMethodIndex.UserName
				Return "<USER_NAME_KEY>"
			Case Else
				Return "<DEFAULT_KEY>"
		End Select
	End Function

End Class
