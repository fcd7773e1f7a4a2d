''' <summary>
''' Lists custom grouping intervals; the only member, IsoWeek, is 1, so no member is zero.
''' </summary>
Public Enum CustomGroupingIntervalEnum
    IsoWeek = 1
End Enum
