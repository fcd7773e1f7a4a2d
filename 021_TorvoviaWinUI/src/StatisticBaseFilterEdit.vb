Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' Edits one StatisticBaseFilter record: a filter field that a statistic offers.
''' </summary>
Public Class StatisticBaseFilterEdit
    Inherits RecordFieldsEditForm

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs, New StatisticBaseFilter(sysArgs), "Statistic Base Filter",
                   {"StatisticId", "Description", "FilterTableName", "FieldName", "FilterSQLDataTypeId", "UserCanSpecify"})
    End Sub

End Class
