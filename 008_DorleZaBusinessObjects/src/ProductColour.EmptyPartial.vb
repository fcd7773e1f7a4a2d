Partial Public Class ProductColour


End Class
