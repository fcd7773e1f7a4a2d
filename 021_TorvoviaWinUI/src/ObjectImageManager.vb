''' <summary>
''' Images of the business objects, by type name: the resource "BO_" &amp; name when there is
''' one, otherwise BO_Unknown, so callers always get a Bitmap.
''' </summary>
Public NotInheritable Class ObjectImageManager

    Public Shared Function LoadObjectImage(ByVal objectName As String) As Image
        Dim img As Image = TryCast(My.Resources.ResourceManager.GetObject("BO_" & objectName, My.Resources.Culture), Image)
        Return If(img, My.Resources.BO_Unknown)
    End Function

End Class
