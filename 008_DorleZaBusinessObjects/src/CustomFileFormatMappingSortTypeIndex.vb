' Sort directions for this type: Ascending is 1, Descending is 2, and Undefined is -1.
Public Partial Class CustomFileFormatMappingSortType

#Region "Custom File Format Mapping Sort Type Description Type Enumeration"

    Public Enum CustomFileFormatMappingSortTypeIndex
        '[dbo].[CustomFileFormatMappingSortType]
        Undefined = -1
        [Ascending] = 1
        [Descending] = 2
    End Enum

#End Region

End Class
