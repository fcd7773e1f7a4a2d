' Symmetric encryption helpers that turn strings, byte arrays and XML-serialized DataSets into
' ciphertext and back, as raw bytes or Base64 text. The four generic cipher methods derive the key
' from the caller's password with Rfc2898DeriveBytes, using the class's fixed salt and iteration
' count. They run in CBC mode with the VECTOR constant as the IV. Decryption therefore succeeds
' only with the same password and the same algorithm type T, which defaults to AesManaged. The
' DataSet variants serialize with WriteXml including the schema, optionally compress through
' CompressionHelper, and then encrypt; their counterparts undo these steps in reverse order.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Namespace Helpers
Public Class EncryptionHelper
    ''' <summary>
    ''' Changing ITERATIONS or SALT changes the derived key and makes existing ciphertext
    ''' undecryptable. The encrypt methods use a literal 256 \ 8 while the decrypt methods use
    ''' KEY_SIZE, so the two must stay equal.
    ''' </summary>
    Private Const ITERATIONS As Integer = 2
    Private Const KEY_SIZE As Integer = 256
    Private Const HASH As String = "SHA1"
    Private Const SALT As String = "TBq4y2y36KQzYUKb"
    ''' <summary>
    ''' The ASCII bytes of VECTOR become the CBC IV, so its length must equal the cipher's block
    ''' size, which is 16 bytes for AES.
    ''' </summary>
    Private Const VECTOR As String = "4fHzgA5TnqLFaC6z"

    ''' <summary>
    ''' by default I use the .write with .writeSchema method of encrypting a dataset to xml which is then encrypted
    ''' </summary>
    Public Shared Function EncryptDataSetToString(ds As DataSet, password As String) As String
        ' Serializes with the schema so the decrypting side can restore column types. The result
        ' is the Base64 form of the EncryptBytes output and is read back by
        ' DecryptDataSetFromString.
        If ds Is Nothing Then Return Nothing
        Using mem As New MemoryStream()

            ds.WriteXml(mem, XmlWriteMode.WriteSchema)

            Return Convert.ToBase64String(EncryptBytes(mem.ToArray(), password))
        End Using
    End Function

    ''' <summary>
    ''' uses ds.readxml method of reading xml from an encrypted string with default encryption mode
    ''' </summary>
    Public Shared Function DecryptDataSetFromString(data As String, password As String) As DataSet
        If String.IsNullOrEmpty(data) Then Return Nothing
        ' Reverses EncryptDataSetToString: Base64 decode, decrypt, then DataSetFromBytes, which
        ' also calls AcceptChanges. Text that is not valid Base64 throws FormatException.
        Dim xmlByteData As Byte() = DecryptBytes(Convert.FromBase64String(data), password)
        Return DataSetHelper.DataSetFromBytes(xmlByteData)
    End Function

    Public Shared Function Encrypt(value As String, password As String) As String
        Return Encrypt(Of AesManaged)(value, password)
    End Function

    Public Shared Function Encrypt(valueBytes As Byte(), password As String) As String
        Return Encrypt(Of AesManaged)(valueBytes, password)
    End Function

    Public Shared Function Encrypt(Of T As {SymmetricAlgorithm, New})(value As String, password As String) As String
        ' Strings are encoded as UTF-8 before encryption, and Decrypt uses the same encoding to
        ' rebuild the text.
        Return Encrypt(Of T)(Encoding.UTF8.GetBytes(value), password)
    End Function

    Public Shared Function Encrypt(Of T As {SymmetricAlgorithm, New})(valueBytes As Byte(), password As String) As String

        Dim vectorBytes As Byte() = Encoding.ASCII.GetBytes(VECTOR)
        Dim saltBytes As Byte() = Encoding.ASCII.GetBytes(SALT)
        Dim encryptedBytes As Byte()
        Using cypher As T = Activator.CreateInstance(Of T)()

            ' Takes 32 bytes from the derivation as a 256-bit key. An algorithm T that rejects a
            ' 32-byte key throws in CreateEncryptor.
            Dim keyBytes As Byte() = (New Rfc2898DeriveBytes(password, saltBytes, ITERATIONS)).GetBytes(256 \ 8)

            cypher.Mode = CipherMode.CBC

            Using encryptor As ICryptoTransform = cypher.CreateEncryptor(keyBytes, vectorBytes)
                Using ms As New MemoryStream()
                    Using cs As New CryptoStream(ms, encryptor, CryptoStreamMode.Write)
                        cs.Write(valueBytes, 0, valueBytes.Length)
                        ' FlushFinalBlock pads and writes the last block into ms, so reading ms
                        ' before this call would miss it. With AES and its default PKCS7 padding,
                        ' 20 plaintext bytes become 32 ciphertext bytes.
                        cs.FlushFinalBlock()

                        encryptedBytes = ms.ToArray()

                    End Using
                End Using
            End Using
            ' Clears the algorithm's key material before the Using block disposes it.
            cypher.Clear()
        End Using

        Return Convert.ToBase64String(encryptedBytes)


    End Function

    Public Shared Function EncryptString(value As String, password As String) As String
        Return EncryptString(Of AesManaged)(value, password)
    End Function

    ''' <summary>
    ''' Produces the same Base64 text as Encrypt for the same string and password, by wrapping
    ''' EncryptBytes instead of repeating the cipher setup.
    ''' </summary>
    Public Shared Function EncryptString(Of T As {SymmetricAlgorithm, New})(value As String, password As String) As String
        Return Convert.ToBase64String(EncryptBytes(Of T)(Encoding.UTF8.GetBytes(value), password))
    End Function

    Public Shared Function EncryptBytes(valueBytes As Byte(), password As String) As Byte()
        Return EncryptBytes(Of AesManaged)(valueBytes, password)
    End Function

    ''' <summary>
    ''' Uses the same key, IV and mode settings as Encrypt(Of T). Raw output from this method
    ''' decrypts with DecryptBytes, and its Base64 form decrypts with Decrypt.
    ''' </summary>
    Public Shared Function EncryptBytes(Of T As {SymmetricAlgorithm, New})(valueBytes As Byte(), password As String) As Byte()

        Dim vectorBytes As Byte() = Encoding.ASCII.GetBytes(VECTOR)
        Dim saltBytes As Byte() = Encoding.ASCII.GetBytes(SALT)
        Dim encryptedBytes As Byte()
        Using cypher As T = Activator.CreateInstance(Of T)()

            Dim keyBytes As Byte() = (New Rfc2898DeriveBytes(password, saltBytes, ITERATIONS)).GetBytes(256 \ 8)

            cypher.Mode = CipherMode.CBC

            Using encryptor As ICryptoTransform = cypher.CreateEncryptor(keyBytes, vectorBytes)
                Using ms As New MemoryStream()
                    Using cs As New CryptoStream(ms, encryptor, CryptoStreamMode.Write)
                        cs.Write(valueBytes, 0, valueBytes.Length)
                        cs.FlushFinalBlock()

                        encryptedBytes = ms.ToArray()

                    End Using
                End Using
            End Using
            cypher.Clear()
        End Using

        Return encryptedBytes

    End Function

    Public Shared Function Decrypt(value As String, password As String) As String
        Return Decrypt(Of AesManaged)(value, password)
    End Function

    Public Shared Function Decrypt(Of T As {SymmetricAlgorithm, New})(value As String, password As String) As String
        Dim vectorBytes As Byte() = Encoding.ASCII.GetBytes(VECTOR)
        Dim saltBytes As Byte() = Encoding.ASCII.GetBytes(SALT)
        ' value must be Base64 text such as Encrypt or EncryptString produce; any other text
        ' throws FormatException.
        Dim valueBytes As Byte() = Convert.FromBase64String(value)

        Dim decryptedBytes As Byte()
        Dim decryptedByteCount As Integer = 0

        Using cypher As T = Activator.CreateInstance(Of T)()

            Dim keyBytes As Byte() = (New Rfc2898DeriveBytes(password, saltBytes, ITERATIONS)).GetBytes(KEY_SIZE \ 8)

            cypher.Mode = CipherMode.CBC
            ' A wrong password or damaged ciphertext normally fails padding removal with a
            ' CryptographicException, which is rethrown unchanged.
            Try
                Using decryptor As ICryptoTransform = cypher.CreateDecryptor(keyBytes, vectorBytes)
                    Using ms As New MemoryStream(valueBytes)
                        Using cs As New CryptoStream(ms, decryptor, CryptoStreamMode.Read)
                            ' Plaintext is never longer than the padded ciphertext, so a buffer of
                            ' valueBytes.Length is large enough. The count returned by Read says
                            ' how many of its bytes are real.
                            decryptedBytes = New Byte(valueBytes.Length - 1) {}
                            decryptedByteCount = cs.Read(decryptedBytes, 0, decryptedBytes.Length)
                        End Using
                    End Using
                End Using
            Catch ex As Exception
                Throw
            End Try
            cypher.Clear()
        End Using

        ' Only the first decryptedByteCount bytes are decoded as UTF-8; the unused tail of the
        ' buffer is ignored, for example the slack left when 32 ciphertext bytes carried 20 bytes
        ' of text.
        Return Encoding.UTF8.GetString(decryptedBytes, 0, decryptedByteCount)

    End Function

    Public Shared Function DecryptBytes(valueBytes As Byte(), password As String) As Byte()
        Return DecryptBytes(Of AesManaged)(valueBytes, password)
    End Function

    Public Shared Function DecryptBytes(Of T As {SymmetricAlgorithm, New})(valueBytes As Byte(), password As String) As Byte()

        Dim vectorBytes As Byte() = Encoding.ASCII.GetBytes(VECTOR)
        Dim saltBytes As Byte() = Encoding.ASCII.GetBytes(SALT)
        Dim decryptedBytes As Byte()

        Using cypher As T = Activator.CreateInstance(Of T)()

            Dim keyBytes As Byte() = (New Rfc2898DeriveBytes(password, saltBytes, ITERATIONS)).GetBytes(KEY_SIZE \ 8)

            cypher.Mode = CipherMode.CBC
            Try
                Using decryptor As ICryptoTransform = cypher.CreateDecryptor(keyBytes, vectorBytes)
                    Using ms As New MemoryStream(valueBytes)
                        Using cs As New CryptoStream(ms, decryptor, CryptoStreamMode.Read)
                            decryptedBytes = New Byte(valueBytes.Length - 1) {}
                            Dim decryptedByteCount As Integer = cs.Read(decryptedBytes, 0, decryptedBytes.Length)
                            ' Trims the buffer to the bytes actually read. A count of 0 gives
                            ' ReDim to -1, which produces an empty array.
                            ReDim Preserve decryptedBytes(decryptedByteCount - 1)
                        End Using
                    End Using
                End Using
            Catch ex As Exception
                Throw
            End Try
            cypher.Clear()
        End Using

        Return decryptedBytes

    End Function

    '------------------- aliases
    Public Shared Function EncryptDataSetToBase64String(ds As DataSet, password As String) As String
        Return EncryptDataSetToString(ds, password)
    End Function


    Public Shared Function DecryptFromBase64String(data As String, password As String) As String
        Return Decrypt(data, password)
    End Function

    Public Shared Function CompressAndEncryptDataSetToBase64String(ds As DataSet, password As String) As String
        ' Compression runs before encryption. The DataSet is recovered with
        ' DecryptAndUncompressDataSetFromBase64String, and DecryptAndUnCompressFromBase64String
        ' returns the decompressed bytes as UTF-8 text instead.
        Return Convert.ToBase64String(EncryptBytes(CompressionHelper.CompressDataSetToBytes(ds), password))
    End Function

    Public Shared Function DecryptAndUnCompressFromBase64String(data As String, password As String) As String
        ' Empty input returns String.Empty here, whereas the DataSet variant returns Nothing. A
        ' Nothing result from DeCompressBytes is passed on as Nothing.
        If String.IsNullOrEmpty(data) Then Return String.Empty
        Dim unCompressedBytes As Byte() = CompressionHelper.DeCompressBytes(DecryptBytes(Convert.FromBase64String(data), password))
        If unCompressedBytes Is Nothing Then Return Nothing
        Return Encoding.UTF8.GetString(unCompressedBytes)
    End Function

    Public Shared Function DecryptAndUncompressDataSetFromBase64String(data As String, password As String) As DataSet
        If String.IsNullOrEmpty(data) Then Return Nothing
        ' Undoes CompressAndEncryptDataSetToBase64String in reverse order: Base64 decode, decrypt,
        ' then decompress.
        Return CompressionHelper.DeCompressDataSetFromBytes(DecryptBytes(Convert.FromBase64String(data), password))
    End Function

End Class
End Namespace
