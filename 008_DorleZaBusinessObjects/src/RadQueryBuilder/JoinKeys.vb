Imports Torvovia.Core
Namespace RadQueryBuilder
''' <summary>
''' How a joined table meets the query: "JoinType table ON table.PrimaryKey = ForeignObject.ForeignKey".
''' </summary>
Friend Class JoinKeys
    Public Property JoinType As JoinType
    Public Property PrimaryKey As String
    Public Property ForeignObject As BaseBusinessClass
    Public Property ForeignKey As String
End Class

End Namespace
