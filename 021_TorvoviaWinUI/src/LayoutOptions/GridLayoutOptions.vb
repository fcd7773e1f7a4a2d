' Report-wide grid settings, holding a serialized grid layout with a version number. The object is
' stored and restored through Core.Util.
Namespace LayoutOptions
''' <summary>
''' Общие настройки отчета
''' </summary>
<Serializable()> _
Public Class GridLayoutOptions

  Private mGridLayoutString As String

  ''' <summary>
  ''' Сериализованные настройки грида
  ''' </summary>
  Public Property GridLayoutString() As String
    Get
      Return mGridLayoutString
    End Get
    Set(ByVal value As String)
      mGridLayoutString = value
    End Set
  End Property ' GridLayoutString As String

  ''' <summary>
  ''' A new instance starts at version 0.
  ''' </summary>
  Public Property GridLayoutVersion() As Integer = 0

  Public Function GetSerializedString() As String
    Return Core.Util.SerializeObject(Me)
  End Function

  Public Shared Function Deserialize(ByVal xml As String) As GridLayoutOptions
    Return Core.Util.DeSerializeObject(Of GridLayoutOptions)(xml)
  End Function

End Class
End Namespace
