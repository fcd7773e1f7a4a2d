''' <summary>
''' Images of the business objects, by type name: the resource "BO_" &amp; name when there is
''' one, otherwise BO_Unknown, so callers always get a Bitmap.
''' </summary>
Public NotInheritable Class ObjectImageManager

    Public Shared Function LoadObjectImage(ByVal objectName As String) As Image
        Dim img As Image = TryCast(My.Resources.ResourceManager.GetObject("BO_" & objectName, My.Resources.Culture), Image)
        Return If(img, My.Resources.BO_Unknown)
    End Function

    Private Declare Function DestroyIcon Lib "user32.dll" (ByVal hIcon As IntPtr) As Boolean

    ''' <summary>
    ''' An icon of the bitmap that holds its own copy: the handle that GetHicon makes is destroyed
    ''' once the icon is cloned from it. Where user32 has no DestroyIcon (Mono), the icon is still
    ''' returned.
    ''' </summary>
    Public Shared Function IconFromBitmap(ByVal bmp As Bitmap) As Icon
        Dim hIcon As IntPtr = bmp.GetHicon()
        Try
            Using tmp As Icon = Icon.FromHandle(hIcon)
                Return DirectCast(tmp.Clone(), Icon)
            End Using
        Finally
            Try
                DestroyIcon(hIcon)
            Catch
            End Try
        End Try
    End Function

End Class
