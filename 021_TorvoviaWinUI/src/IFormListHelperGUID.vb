''' <summary>
''' GUID-keyed record navigation, where each move and lookup returns or accepts a Guid.
''' </summary>
Public Interface IFormListHelperGUID
	Function RecordFirstGUID() As Guid
	Function RecordLastGUID() As Guid
	Function RecordNextGUID() As Guid
	Function RecordPreviousGUID() As Guid
	Function RecordGetFirstGUID() As Guid
	Function RecordGetLastGUID() As Guid
	Sub RowMoveToByGUID(value As Guid)
End Interface
