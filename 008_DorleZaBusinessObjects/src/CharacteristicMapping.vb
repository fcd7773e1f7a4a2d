Imports DorleZa.Interfaces
Imports Torvovia.Core

''' <summary>
''' Groups an item id with its characteristics so that items sharing the same set of
''' characteristic types can be treated as one group.
''' </summary>
Public Class CharacteristicMapping

    Public Class CharacteristicMappingComparer
        Implements IEqualityComparer(Of CharacteristicMapping)

        ''' <summary>
        ''' Two mappings match if they have the same item id, or the same number of
        ''' characteristics where every type id in x also occurs in y and every type id in y also occurs in x.
        ''' </summary>
        Public Overloads Function Equals(x As CharacteristicMapping, y As CharacteristicMapping) As Boolean Implements IEqualityComparer(Of CharacteristicMapping).Equals
            If x.MappingObjectId = y.MappingObjectId Then
                Return True
            End If
            Dim xHas = x.Characteristics.Count
            If xHas <> y.Characteristics.Count Then
                Return False
            End If
            For Each characteristic In x.Characteristics
                If y.Characteristics.Select(Function(a) a.CharacteristicTypeId).Contains(characteristic.CharacteristicTypeId) = False Then
                    Return False
                End If
            Next
            For Each characteristic In y.Characteristics
                If x.Characteristics.Select(Function(a) a.CharacteristicTypeId).Contains(characteristic.CharacteristicTypeId) = False Then
                    Return False
                End If
            Next
            Return True
        End Function

        Public Overloads Function GetHashCode(obj As CharacteristicMapping) As Integer Implements IEqualityComparer(Of CharacteristicMapping).GetHashCode
            ' Mappings match either by item id or by characteristic types, so no field can
            ' separate them; all mappings share one hash and Equals decides.
            Return 0
        End Function

    End Class

    Public MappingObjectId As Integer
    Public Characteristics As IEnumerable(Of ICharacteristicValue)

    ''' <summary>
    ''' Required, only parameterised constructor, mapping item id must be determined
    ''' </summary>
    ''' <param name="id"></param>
    Public Sub New(id As Integer)
        Me.MappingObjectId = id
        ' Characteristics starts as an empty list, so a new mapping holds no characteristics
        ' until they are assigned.
        Me.Characteristics = New List(Of ICharacteristicValue)
    End Sub

    Public Shared Function FetchList(parentObject As ICharacteristicParent, Optional objectId As Integer = 0) As List(Of CharacteristicMapping)
        Dim characteristicMappingList As New List(Of CharacteristicMapping)
        For Each tableRow As DataRow In parentObject.ListAsDataTableById(objectId).Rows
            Dim mapping = New CharacteristicMapping(tableRow.NzInt(parentObject.IdFieldName))
            ' Characteristics are read as of the current time, which is taken again for each
            ' row.
            mapping.Characteristics = parentObject.GetCharacteristics(mapping.MappingObjectId, Now)
            characteristicMappingList.Add(mapping)
        Next
        Return characteristicMappingList
    End Function
    Public Shared Function FetchListByParentId(parentObject As ICharacteristicParent, parentId As Integer) As List(Of CharacteristicMapping)
        Dim characteristicMappingList As New List(Of CharacteristicMapping)
        ' Same as FetchList, but the rows are selected by parent id instead of object id.
        For Each tableRow As DataRow In parentObject.ListAsDataTableByParentId(parentId).Rows
            Dim mapping = New CharacteristicMapping(tableRow.NzInt(parentObject.IdFieldName))
            mapping.Characteristics = parentObject.GetCharacteristics(mapping.MappingObjectId, Now)
            characteristicMappingList.Add(mapping)
        Next
        Return characteristicMappingList
    End Function
End Class
