''' <summary>
''' Marks a filter argument property that a criteria screen offers as a choice, such as a date range.
''' </summary>
<AttributeUsage(AttributeTargets.Property, AllowMultiple:=False, Inherited:=True)>
Public Class RadChoiceFilter
    Inherits Attribute

    Public Enum ChoiceDateTypes
        DateRange
    End Enum

    Public Sub New(ByVal choiceDateType As ChoiceDateTypes, ByVal defaultChoice As String)
        Me.ChoiceDateType = choiceDateType
        Me.DefaultChoice = defaultChoice
    End Sub

    Public ReadOnly Property ChoiceDateType As ChoiceDateTypes
    Public ReadOnly Property DefaultChoice As String
End Class
