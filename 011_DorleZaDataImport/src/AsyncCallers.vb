''' <summary>
''' Declares two delegate types that take no arguments and return no value.
''' </summary>
Public Delegate Sub AsyncImportCaller()
Public Delegate Sub AsyncMethodCaller()
