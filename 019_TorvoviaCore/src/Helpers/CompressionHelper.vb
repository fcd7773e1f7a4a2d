' Compresses and decompresses strings, byte arrays, DataSets and serialized objects with GZip, and
' formats byte counts as readable sizes. Every compress path ends in CompressByteArray and every
' decompress path starts with DeCompressBytes. Strings pass through UTF-8 and optionally Base64,
' DataSets through XML with schema, and objects through BinaryFormatter. Data must be read back
' with the method that reverses the same steps. Several methods return Nothing for null or blank
' input instead of throwing.
Imports System.IO
Imports System.IO.Compression
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Text

Namespace Helpers

Public Class CompressionHelper

    ''' <summary>
    ''' Compresses a string
    ''' </summary>
    Public Shared Function CompressStringToBytes(unCompressedString As String) As Byte()
        ' Blank or whitespace-only input returns Nothing instead of a compressed empty payload.
        ' Because VB's Trim and Len treat Nothing as an empty string, a Nothing input also lands
        ' here.
        If Len(Trim(unCompressedString)) = 0 Then
            Return Nothing
        End If
        Return CompressByteArray(System.Text.Encoding.UTF8.GetBytes(unCompressedString))
    End Function

    ''' <summary>
    ''' Compresses a string and returns a base 64 string
    ''' </summary>
    Public Shared Function CompressStringToString(unCompressedString As String) As String
        Dim compressedBytes = CompressStringToBytes(unCompressedString)
        ' Passes the blank-input Nothing through rather than handing it to ToBase64String.
        If compressedBytes Is Nothing Then
            Return Nothing
        End If

        Return Convert.ToBase64String(compressedBytes)
    End Function

    Public Shared Function CompressByteArray(bytes As Byte()) As Byte()
        Using memSource As New MemoryStream(bytes)
            Using memDestination As New MemoryStream()
                ' leaveOpen True keeps memDestination alive after the GZipStream is disposed.
                ' Disposing writes the gzip footer, so ToArray must run after End Using; inside
                ' the block it would return truncated data.
                Using gzStream As New GZipStream(memDestination, CompressionMode.Compress, True)
                    memSource.CopyTo(gzStream)
                End Using
                Return memDestination.ToArray()
            End Using
        End Using
    End Function

    Public Shared Function CompressDataSetToBytes(ds As System.Data.DataSet) As Byte()
        Using ms = New MemoryStream()
            ' WriteSchema embeds column definitions, so DataSetFromUnCompressedBytes can rebuild
            ' typed tables through ReadXml.
            ds.WriteXml(ms, System.Data.XmlWriteMode.WriteSchema)
            Return CompressByteArray(ms.ToArray())
        End Using
    End Function

    Public Shared Function CompressObject(objectToCompress As Object) As Byte()
        If objectToCompress Is Nothing Then
            Return Nothing
        End If

        Dim bf As BinaryFormatter = New BinaryFormatter()
        Using memStream As New MemoryStream()
            bf.Serialize(memStream, objectToCompress)
            memStream.Seek(0, SeekOrigin.Begin)

            CompressObject = memStream.ToArray
            memStream.Close()
        End Using

        Return CompressByteArray(CompressObject)
    End Function

    ''' <summary>
    ''' Decompresses an object saved in a byte array - use same type used to compress to initialize object parameter
    ''' </summary>
    Public Shared Function DeCompressObject(Of T)(compressedBytes As Byte()) As T
        ' Returning Nothing from a generic function gives T's default, so a value type T yields 0
        ' or an equivalent rather than a null.
        If compressedBytes Is Nothing Then
            Return Nothing
        End If

        Dim decompressedBytes = DeCompressBytes(compressedBytes)

        Dim bf As BinaryFormatter = New BinaryFormatter()
        Dim returnObject As Object = Nothing

        Using memStream As New MemoryStream(decompressedBytes)
            memStream.Seek(0, SeekOrigin.Begin)
            returnObject = bf.Deserialize(memStream)
            memStream.Close()
        End Using

        ' CType throws if the deserialized object can't convert to T, so T must match the type
        ' originally passed to CompressObject.
        Return CType(returnObject, T)
    End Function

    Public Shared Function DeCompressDataSetFromBytes(compressedBytes As Byte()) As System.Data.DataSet
        Dim uncompressedBytes = DeCompressBytes(compressedBytes)
        Return DataSetFromUnCompressedBytes(uncompressedBytes)
    End Function

    Public Shared Function DeCompressBytes(arZippedData() As Byte) As Byte()
        If arZippedData Is Nothing Then
            Return Nothing
        End If
        Using memSource As New MemoryStream(arZippedData)
            Using memDestination As New MemoryStream()
                ' This reads the compressed bytes from memSource into memDestination. Input that
                ' isn't valid gzip throws during CopyTo.
                Using gzStream As New GZipStream(memSource, CompressionMode.Decompress, True)
                    gzStream.CopyTo(memDestination)
                End Using
                Return memDestination.ToArray()
            End Using
        End Using
    End Function

    Public Shared Function DeCompressBytesToString(arZippedData() As Byte) As String
        Dim bytes = DeCompressBytes(arZippedData)
        If bytes Is Nothing Then
            Return Nothing
        End If

        Return Encoding.UTF8.GetString(bytes)
    End Function

    Public Shared Function DeCompressString(base64StringValue As String) As String
        ' Blank input returns an empty string, while CompressStringToString returns Nothing. A
        ' blank value therefore comes back as "" rather than Nothing.
        If Len(Trim(base64StringValue)) = 0 Then
            Return String.Empty
        End If

        ' The input must be Base64 such as CompressStringToString produces; other text makes
        ' FromBase64String throw a FormatException.
        Dim unCompressedBytes As Byte() = DeCompressBytes(Convert.FromBase64String(base64StringValue))
        Return System.Text.Encoding.UTF8.GetString(unCompressedBytes)
    End Function

    Public Shared Function DataSetFromUnCompressedBytes(uncompressedData() As Byte) As System.Data.DataSet
        If uncompressedData Is Nothing Then
            Return Nothing
        End If

        Dim ds As New System.Data.DataSet
        Using ms = New MemoryStream(uncompressedData)
            ds.ReadXml(ms)
        End Using
        Return ds
    End Function

    Public Shared Function GetDataSetSize(ds As DataSet) As String
        If ds Is Nothing Then
            Return String.Empty
        End If
        ' The size reported is that of the uncompressed XML with schema, not the compressed form.
        Dim byteCount = DataSetToBytes(ds).Length
        Return GetFileSizeFromByteCount(byteCount)
    End Function

    Public Shared Function DataSetToBytes(ds As DataSet) As Byte()
        Using ms = New MemoryStream()
            ds.WriteXml(ms, System.Data.XmlWriteMode.WriteSchema)
            Return ms.ToArray()
        End Using
    End Function

    ''' <summary>
    ''' Returns the human-readable size for an arbitrary, 64-bit byte count,
    ''' rounded to one decimal place, e.g. "4.2 KB"
    ''' </summary>
    Public Shared Function GetFileSizeFromByteCount(ByVal byteCount As Long) As String
        ' Get absolute value
        Dim absoluteByteCount = System.Math.Abs(byteCount)

        Dim suf() As String = New String() {"B", "KB", "MB", "GB", "TB", "PB", "EB"}
        Dim place As Integer
        If absoluteByteCount = 0 Then
            ' Zero returns "0B" with no space between number and suffix, unlike every other
            ' result.
            Return ("0" & suf(0))
        Else
            ' The floor of the base-1024 log picks the suffix index. For example, 4300 bytes gives
            ' a log of about 1.21, so place is 1, and 4300/1024 ≈ 4.199 rounds to "4.2 KB".
            place = CInt(Math.Floor(Math.Log(absoluteByteCount, 1024)))
        End If
        Dim num1 As Double
        ' Rounding happens after the unit is chosen, so 1048575 bytes gives place 1 and 1023.999
        ' rounds to "1024 KB".
        num1 = Math.Round(absoluteByteCount / Math.Pow(1024, place), 1)
        ' Make sure we return the original sign
        Return ((Math.Sign(byteCount) * num1).ToString() & (" " & suf(place)))
    End Function

End Class
End Namespace
