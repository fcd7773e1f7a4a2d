' Reads and writes criteria properties by name and tells whether one is read-only. It also builds
' UI control data and combo lists for a property.
Imports System.Collections.ObjectModel

Public Interface IWelteLix

    Function GetUIControlData(ByVal standardGapBetweenControlsInPixels As Integer, ByVal onlyListFilters As Boolean) As Microsoft.VisualBasic.Collection
    Function GetFetchListForComboControlForProperty(ByVal propertyName As String, ByVal addItem As Constants.addItemIndex) As DataTable

    Function GetPropertyValue(ByVal propertyName As String, ByVal defaultValue As Object) As Object
    Sub SetPropertyValue(ByVal propertyName As String, ByVal value As Object)
    Function PropertyIsReadOnly(ByVal propertyName As String) As Boolean

End Interface
