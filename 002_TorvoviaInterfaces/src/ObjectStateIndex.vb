''' <summary>
''' Four record states valued 1 to 4. Every later name is an alias of one of them.
''' </summary>
Public Enum ObjectStateIndex
    Deleted = 1
    Added = 2
    Modified = 3
    NotModified = 4
    [New] = Added
    Create = Added
    Insert = Added
    Update = Modified
    Updated = Modified
    Clean = NotModified
    ReadOnlyReference = NotModified
    Unchanged = NotModified
End Enum
