Namespace WelteLix
''' <summary>
''' Links a data object to the list or checked list control that shows it.
''' </summary>
Public Class BusinessObjectDependant


  Public Enum ListControlTypeIndex                'These must be the same as RadProcessControlType table
    ''' <summary>
    ''' The numbers are matched against table rows, so existing values must not be renumbered.
    ''' </summary>
    ListControl = 0
    CheckedListControl = 1
    GenericList = ListControl
    GenericListControl = ListControl
    Grid = ListControl
    ListView = ListControl
    GenericCheckedList = CheckedListControl
    GenericCheckedListControl = CheckedListControl
  End Enum


  Public DataObject As IRGDataObject
  Public ListControlType As ListControlTypeIndex

  Public ForeignKeyPropertyName As String  'The child object foreign key property name (list control must be filtered to this)

  Public Control As Object      'May include referene to splitControl for CheckedListControl

  Public ParentPropertyName As String
  Public ChildPropertyName As String
  Public ListDataObject As IRGDataObject
  Public ListControlEditable As Boolean

End Class
End Namespace
