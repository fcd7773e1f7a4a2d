' Record navigation over a bound list; moves, ids and the selected key are typed Object, so
' callers cast them to the key type they expect.
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Interface IFormListHelper
	Function MoveFirstRecord() As Object
	Function MoveLastRecord() As Object
	Function MoveNextRecord() As Object
	Function MovePreviousRecord() As Object
	Function FirstRecordId() As Object
	Function LastRecordId() As Object
	Sub MoveToRowById(value As Object)
	Function GetCurrentNavigationPosition() As Int32
	Function GetSelectedKeyValue() As Object
	ReadOnly Property BoundDataSource() As Object

End Interface
