''' <summary>
''' Produces a text fingerprint of an object by binary-serializing it into memory and taking the MD5
''' hash of those bytes, which BitConverter renders as dash-separated uppercase hex pairs. Objects
''' with the same serialized bytes give the same string.
''' </summary>
Public Class ObjectHashCalculator
    Public Shared Function GetHashString(obj As Object) As String

        Dim byteArray As Byte() = ObjectToByteArray(obj)

        Dim md5 As New System.Security.Cryptography.MD5CryptoServiceProvider
        Dim hashString As String = BitConverter.ToString(md5.ComputeHash(byteArray), 0)

        Return hashString
    End Function

    Public Shared Function ObjectToByteArray(obj As Object)
        Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
        Try
            Using ms As New System.IO.MemoryStream
                bf.Serialize(ms, obj)
                ObjectToByteArray = ms.ToArray()
            End Using
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
End Class
