' Internal enums for query building: the operation kind, and join kinds whose Description
' attributes hold the SQL join keywords.
Imports System.ComponentModel

Namespace RadQueryBuilder

    Friend Enum OperationType
        [Select]
        Update
        Delete
    End Enum

    Friend Enum JoinType
        <Description("INNER JOIN")> InnerJoin
        <Description("LEFT JOIN")> LeftJoin
        <Description("RIGHT JOIN")> RightJoin
        <Description("FULL JOIN")> FullJoin
    End Enum

End Namespace
