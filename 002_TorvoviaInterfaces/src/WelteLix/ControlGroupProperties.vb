' Holds one control group: its index, type, caption, container control and a flag for whether the
' control was added.
Namespace WelteLix
Public Class ControlGroupProperties
  ''' <summary>
  ''' Several names share the value 1, so GroupControl, GroupCaption and LayoutControlGroup compare
  ''' equal, and a stored value cannot tell them apart.
  ''' </summary>
  Enum ControlTypeIndex    'This enumeration matches the contents of the RadProcessControlTypes child table
    RootPanel = 0
    GroupControl = 1
    GroupCaption = GroupControl
    LayoutControlGroup = GroupControl
  End Enum

  Public Index As Integer
  Public ControlTypeId As ControlTypeIndex
  Public Caption As String
  Public Control As Object     'For containers

  Public ControlHasBeenAdded As Boolean

  ''' <summary>
  ''' The Integer is assigned to the enum field without a range check, so values other than 0 and 1
  ''' are stored as they are.
  ''' </summary>
  Public Sub New(ByVal index As Integer, ByVal controlTypeId As Integer, ByVal caption As String)
    Me.Index = index
    Me.ControlTypeId = controlTypeId
    Me.Caption = caption
  End Sub

  Public Sub New(ByVal index As Integer, ByVal controlTypeId As ControlTypeIndex, ByVal caption As String)
    Me.Index = index
    Me.ControlTypeId = controlTypeId
    Me.Caption = caption
  End Sub

End Class
End Namespace
