' Carries a connection string, query text and flags for a pivot data load as one object.
Namespace PivotReporting
Public Class PivotLoadDataWorkerArgs
  ''' <summary>
  ''' Starts as an empty string rather than Nothing. The other members keep their type defaults.
  ''' </summary>
  Public ConnectionString As String = String.Empty
  Public SqlFormatOnly As Boolean
  Private mSqlQuery As String
  Public Property SqlQuery() As String
    Get
      Return mSqlQuery
    End Get
    Set(ByVal value As String)
      mSqlQuery = value
    End Set
  End Property

  Private mIsCustomQuery As Boolean

  Public Property IsCustomQuery() As Boolean
    Get
      Return mIsCustomQuery
    End Get
    Set(ByVal value As Boolean)
      mIsCustomQuery = value
    End Set
  End Property
End Class
End Namespace
