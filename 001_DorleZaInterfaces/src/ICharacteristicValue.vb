Imports Torvovia.Interfaces

''' <summary>
''' One characteristic of a characteristic parent: its type, the values it matches and the fields they are read from.
''' </summary>
Public Interface ICharacteristicValue
    Inherits IDataObject

    Property CharacteristicParentId As Integer
    Property CharacteristicTypeId As Integer
    Property CharacteristicValueIds As List(Of Object)
    Property FromDate As Date
    Property ToDate As Date
    ReadOnly Property CharacteristicValueFieldName As String
    ReadOnly Property ParentFieldName As String
    ReadOnly Property SohCharacteristicFieldName As String
    ReadOnly Property FromDateFieldName As String
    ReadOnly Property ToDateFieldName As String
    ReadOnly Property FormDescription As String
    ReadOnly Property LabelDescription As String
    ReadOnly Property CharacteristicPriorityValue As Integer

End Interface
