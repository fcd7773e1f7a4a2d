Imports Torvovia.Core
Namespace RadQueryBuilder
Public Module RadQueryBuilderUtils

    ''' <summary>
    ''' Entry point that wraps a business object in its query builder.
    ''' </summary>
    Public Function BuildQuery(ByVal businessObject As BaseBusinessClass) As RadQueryBuilder

        Return New RadQueryBuilder(businessObject)

    End Function

End Module

End Namespace
