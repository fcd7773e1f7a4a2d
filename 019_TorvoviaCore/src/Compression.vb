' Zips a folder, zips one or more files into one archive, and extracts an archive to a folder, all
' through SharpZipLib. Both zipping paths delete an existing archive of the same name before
' writing. The file path writes each file as its own entry and returns the archive's path.
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Core
Imports System.IO


Public Class Compression

    Public Shared Sub CompressFolder(ByVal zipFileName As String, ByVal folderToCompress As String)
        Dim Fz As New ICSharpCode.SharpZipLib.Zip.FastZip
        If System.IO.File.Exists(zipFileName) Then
            System.IO.File.Delete(zipFileName)
        End If
        ' The True argument makes FastZip include subfolders.
        Fz.CreateZip(zipFileName, folderToCompress, True, "", "")
    End Sub

    Public Shared Function CompressFile(ByVal fileToCompress As String) As String
        Return CompressFile(New List(Of String) From {fileToCompress})
    End Function

    Public Shared Function CompressFile(ByVal filenamesToCompress As List(Of String)) As String

        If filenamesToCompress.Count = 0 Then
            Throw New SystemException("Filenames To Compress List is empty.")
        End If

        Dim FileName As String = filenamesToCompress(0)
        Dim n As String = System.IO.Path.GetFileName((FileName))
        Dim s As String = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(FileName), System.IO.Path.ChangeExtension(n, "zip"))

        If File.Exists(s) Then
            File.Delete(s)
        End If

        ' The zip is closed before fsOut, also when a file cannot be read.
        Using fsOut As FileStream = File.Create(s), ZipOutput As New ZipOutputStream(fsOut)
            ' Level 5 sits midway on the library's 0 to 9 compression scale.
            ZipOutput.SetLevel(5)

            For Each f In filenamesToCompress
                Dim fn As String = ZipEntry.CleanName(f)
                ' Entries keep only the file name, so the archive holds a flat list with no
                ' folders.
                Dim entry As ZipEntry = New ZipEntry(System.IO.Path.GetFileName(fn))
                entry.DateTime = DateTime.Now
                ZipOutput.PutNextEntry(entry)

                Dim buff As Byte() = New Byte(4096) {}

                Using fs As System.IO.FileStream = System.IO.File.OpenRead(f)
                    StreamUtils.Copy(fs, ZipOutput, buff)
                End Using

                ZipOutput.CloseEntry()
            Next
        End Using

        'zip is left unlocked

        Return s
    End Function

    Public Shared Sub DeCompressFile(ByVal zipFileToDeCompress As String, ByVal extractToFolder As String)
        Dim Fz As New ICSharpCode.SharpZipLib.Zip.FastZip
        Fz.ExtractZip(zipFileToDeCompress, extractToFolder, "")
    End Sub

End Class
