' Gives view objects one shared entry point, wrapping each in a new RadQueryBuilderViewObjects per
' call.
Imports Torvovia.Core
Namespace RadQueryBuilder
Public NotInheritable Class RadQueryBuilderViewUtils

    Public Shared Function BuildQuery(ByVal viewObject As BaseViewObject) As RadQueryBuilderViewObjects

        Return New RadQueryBuilderViewObjects(viewObject)

    End Function

End Class

End Namespace
