''' <summary>
''' Keeps one Id and one class name for each value of an enum, and reads or writes the slot indexed
''' by the enum's underlying integer, taken by reflection from its "value__" field. A Nothing enum
''' falls back to a private one-member enum, giving a single mode. The enum is fixed for the
''' instance's lifetime. Class names must be supplied in enum-value order.
''' </summary>
Public Class ModalObjectSwitcher

#Region " Private "

  Private ReadOnly _enum As [Enum]
  Private ReadOnly _ids() As Integer
  Private ReadOnly _classNames() As String

  Private Enum SingleMode
    Mode
  End Enum

  Private ReadOnly Property EnumValue As Integer
    Get
      Return CInt(_enum.[GetType].GetField("value__").GetValue(_enum))
    End Get
  End Property

#End Region

#Region " Constructors "

  Public Sub New(myEnum As [Enum], classNames As IEnumerable(Of String))
    _enum = If(myEnum Is Nothing, SingleMode.Mode, myEnum)
    ReDim _ids(ModeCount())
    _classNames = classNames.ToArray
  End Sub

#End Region

#Region " Public Methods "

  Public Function ModeCount() As Integer
    Return System.Enum.GetNames(_enum.GetType()).Length
  End Function

  Public Property Id As Integer
    Get
      Return _ids(EnumValue)
    End Get
    Set(value As Integer)
      _ids(EnumValue) = value
    End Set
  End Property

  Public Property ClassName As String
    Get
      Return _classNames(EnumValue)
    End Get
    Set(value As String)
      _classNames(EnumValue) = value
    End Set
  End Property

#End Region

End Class
