Imports Torvovia.Interfaces

''' <summary>
''' A master data type that costs and exports can be keyed on (grade, variety, customer ...).
''' </summary>
Public Interface ICharacteristicType

    ReadOnly Property TableName As String
    ReadOnly Property PrimaryKeyId As String
    ReadOnly Property FindMember As String
    ReadOnly Property DisplayClassName As String
    ReadOnly Property DescriptionField As String

    Function FetchListForComboControl() As DataTable

    Function OpenRecord(value As Object) As IMethodResult

End Interface
