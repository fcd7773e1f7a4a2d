' Extends IDataObject with an OpenRecord overload that takes a DataRow directly.
Imports System.Data

Public Interface ILocalDataObject
  Inherits IDataObject

  Sub OpenRecord(ByVal dataRow As DataRow)

End Interface
