' Sort direction whose Description attributes give the SQL keyword. Undefined (-1) has no keyword.
Imports System.ComponentModel

Namespace RadQueryBuilder

    Public Enum SortingOptions
        Undefined = -1
        <Description("ASC")> Ascending = 0
        <Description("DESC")> Descending = 1
    End Enum

End Namespace
