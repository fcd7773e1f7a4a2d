''' <summary>
''' Sent through IObjectEvents.DeleteChildRequest when a record is deleted, so that open forms
''' holding its child records can delete them. A handler that fails adds its result to
''' FailedResults, which stops the delete.
''' </summary>
Public Class DeleteChildRequestArguments
  Inherits EventArgs

  Public Sub New(ByVal objectType As String, ByVal id As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean)
    Me.ObjectType = objectType
    Me.Id = id
    Me.BroadCastEvents = broadCastEvents
    Me.IgnoreWarnings = ignoreWarnings
  End Sub

  Public ReadOnly Property ObjectType As String
  Public ReadOnly Property Id As Object
  Public ReadOnly Property BroadCastEvents As Boolean
  Public ReadOnly Property IgnoreWarnings As Boolean

  Public ReadOnly Property FailedResults As New List(Of IMethodResult)

  ''' <summary>
  ''' The error messages of the failed results, one a line.
  ''' </summary>
  Public Function FailedResultsToString() As String
    Return String.Join(vbNewLine, FailedResults.Select(Function(r) r.ErrorMessage))
  End Function

End Class
