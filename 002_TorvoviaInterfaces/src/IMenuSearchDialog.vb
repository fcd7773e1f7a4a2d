''' <summary>
''' Handles a click on an untyped menu object from a menu search dialog.
''' </summary>
Public Interface IMenuSearchDialog
  Sub ProcessMenuSearchDialogClick(menuObject As Object)
End Interface
