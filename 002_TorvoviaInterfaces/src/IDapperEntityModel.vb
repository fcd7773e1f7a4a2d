' Contract for a Dapper entity: an untyped Id, creation and deletion dates, a concurrency
' timestamp, copying, a newness check and a name-to-value dictionary.
Imports Dapper.Contrib.Extensions

Public Interface IDapperEntityModel


  Property Id As Object
  Property CreatedDateTime As Date
  Property DeletedDate As Date
  Property ConcurTimeStamp As Byte()

  Function CreateNewInstance() As IDapperEntityModel
  Function Clone() As IDapperEntityModel
  Function GetPrimaryKeyFieldName() As String
  Function IsNew() As Boolean

  ''' <summary>
  ''' The model's properties by name.
  ''' </summary>
  Function AsDictionary() As Dictionary(Of String, Object)


End Interface
