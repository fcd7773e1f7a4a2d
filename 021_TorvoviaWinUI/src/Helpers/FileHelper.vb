Imports System.IO
Imports System.IO.Compression
Imports System.Text.RegularExpressions

Namespace Helpers

    Public Class FileHelper

        ''' <summary>
        ''' Get a safe file name (replace invalid charcters and reduce to one dash
        ''' </summary>
        ''' <returns>string value of a safe file name</returns>
        Public Shared Function GetSafeFileName(value As String) As String
            'remove leading and training spaces
            value = value.Trim()
            'replace spaces with the dash
            value = value.Replace(" ", "-").ToLower()
            'remove illegal windows and web characters, you shouldn't need to do that server side just client side
            value = Regex.Replace(value, "[^a-z0-9\-]", "")
            'allow for multiple following dash, including those the removal above brings together
            ' One Replace pass can leave pairs behind, e.g. "----" becomes "--" and then "-".
            ' So the loop repeats until none remain.
            Do While value.IndexOf("--") > -1
                value = value.Replace("--", "-")
            Loop

            'restrict the length
            If value.Length > 50 Then
                ' Anything over 50 characters is cut to its first 49.
                value = value.Substring(0, 49)
            End If

            'trim starting or ending dashes or dots
            value = value.TrimStart("-"c, "."c)
            value = value.TrimEnd("-"c, "."c)

            'ensure we send back a valid file name!
            Return value
        End Function

        ''' <summary>
        ''' Compress a file at the path location passed.
        ''' </summary>
        ''' <param name="path">The path of the file to compress. This is a full path, such as C:\FileName.ext.</param>
        ''' <returns>The path of the compressed file created. Return value will be $"{path}.zip", e.g C:\FileName.ext.zip.</returns>
        Public Shared Function CompressFile(path As String) As String
            Return CompressFile(path, CompressionLevel.Fastest)
        End Function

        ''' <summary>
        ''' Compress a file at the path location passed.
        ''' </summary>
        ''' <param name="path">The path of the file to compress. This is a full path, such as C:\FileName.ext.</param>
        ''' <param name="level">The compression level to apply. Default is Fastest.</param>
        ''' <returns>The path of the compressed file created. Return value will be $"{path}.zip", e.g C:\FileName.ext.zip.</returns>
        Public Shared Function CompressFile(path As String, level As CompressionLevel) As String
            Dim zipPath As String = $"{path}.zip"

            ' FileMode.Create overwrites an existing zip of the same name.
            Using zipToOpen As New FileStream(zipPath, FileMode.Create)
                Using archive As New ZipArchive(zipToOpen, ZipArchiveMode.Create)
                    ' The entry is named by file name only, so the archive holds no folders.
                    archive.CreateEntryFromFile(path, System.IO.Path.GetFileName(path), level)
                End Using
            End Using

            Return zipPath
        End Function

        ''' <summary>
        ''' Compress a list of files to a file with the passed compression level.
        ''' </summary>
        ''' <param name="files">The files to compress.</param>
        ''' <param name="compressedFileName">The compressed file name.</param>
        ''' <param name="level">The compression level to apply.</param>
        Public Shared Sub CompressFiles(files As List(Of String), compressedFileName As String, level As CompressionLevel)
            ' A missing input file throws after the zip file has already been created. An empty
            ' list gives an empty archive.
            Using zipToOpen As New FileStream(compressedFileName, FileMode.Create)
                Using archive As New ZipArchive(zipToOpen, ZipArchiveMode.Create)
                    For Each fp As String In files
                        ' Files with the same name in different folders produce duplicate entry
                        ' names.
                        archive.CreateEntryFromFile(fp, System.IO.Path.GetFileName(fp), level)
                    Next
                End Using
            End Using
        End Sub

    End Class

End Namespace
