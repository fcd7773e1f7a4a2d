' A popup menu entry that carries a dashboard action and an arbitrary Tag, exposing that Tag
' through typed accessors for a docking control, a base filter or a filter.
Imports Torvovia.Core

Public Class StatisticMenuItem
    Inherits DevExpress.Utils.Menu.DXMenuItem

    Public Enum StatisticMenuItemActionIndex
        Undefined = 0
        EditStatistic = 1
        ForceRefresh = 2
        AddStatisticFilter = 3
        RemoveStatisticFilter = 4
    End Enum
    Public Action As StatisticMenuItemActionIndex

    Public ReadOnly Property DockControl As IDockingControlsInterface
        Get
            ' Each accessor returns Nothing when the Tag is of another type, so callers can test
            ' which kind of object the item was built with.
            Return TryCast(Tag, IDockingControlsInterface)
        End Get
    End Property

    Public ReadOnly Property StatisticBaseFilter As StatisticBaseFilter
        Get
            Return TryCast(Tag, StatisticBaseFilter)
        End Get
    End Property

    Public ReadOnly Property StatisticFilter As StatisticFilter
        Get
            Return TryCast(Tag, StatisticFilter)
        End Get
    End Property

    ''' <summary>
    ''' The click handler is passed to the base menu item; the action and tag are stored afterward.
    ''' </summary>
    Public Sub New(action As StatisticMenuItemActionIndex, caption As String, tag As Object, click As EventHandler)
        MyBase.New(caption, click)
        Me.Action = action
        Me.Tag = tag
    End Sub

End Class
