Namespace RadQueryBuilder
''' <summary>
''' A query builder used as a common table expression under CteAlias, and the join that ties it to the outer query.
''' </summary>
Public Class RadQueryBuilderCte
    Public Property Builder As RadQueryBuilder
    Public Property CteAlias As String
    Friend Property JoinKey As JoinKeys
End Class

End Namespace
