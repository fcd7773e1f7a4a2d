' Declares a count of property values two items of different types share.
Namespace Comparison

    Public Interface IComparer(Of TA, TB)
        Function NumberOfMatchingPropertyValues(ByVal itemA As TA, ByVal itemB As TB) As Integer
    End Interface

End Namespace
