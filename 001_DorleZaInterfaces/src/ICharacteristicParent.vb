Imports Torvovia.Core
Imports DorleZa.Interfaces.Structures

''' <summary>
''' A cost or setting record whose characteristic values map it onto stock.
''' </summary>
Public Interface ICharacteristicParent

    ReadOnly Property IdFieldName As String

    Function GetCharacteristics(value As Integer, deleted As Date) As IEnumerable(Of ICharacteristicValue)

    Function GetBusinessObject(objectId As Integer) As BaseBusinessClass

    Function ListAsDataTableById(objectId As Integer) As DataTable

    Function ListAsDataTableByParentId(parentId As Integer) As DataTable

    ''' <summary>
    ''' Failures come back inside the ReturnValue rather than being thrown.
    ''' </summary>
    Function FetchParentIds(costIds As IEnumerable(Of Integer)) As ReturnValue(Of IEnumerable(Of Integer))

End Interface
