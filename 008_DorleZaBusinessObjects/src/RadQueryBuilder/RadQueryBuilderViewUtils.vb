Imports Torvovia.Core
Namespace RadQueryBuilder
Public Module RadQueryBuilderViewUtils

    ''' <summary>
    ''' Entry point that wraps a view object in its query builder.
    ''' </summary>
    Public Function BuildQuery(ByVal viewObject As BaseViewObject) As RadQueryBuilderViewObjects

        Return New RadQueryBuilderViewObjects(viewObject)

    End Function

End Module

End Namespace
