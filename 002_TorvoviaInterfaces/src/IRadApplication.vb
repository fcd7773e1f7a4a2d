''' <summary>
''' Names a module by its key and looks up objects by name as IDataObject, Object or IRGDataObject.
''' </summary>
Public Interface IRadApplication
    ReadOnly Property ModuleKey() As String
    Function GetDataObject(ByVal dataObjectName As String) As IDataObject
    Function GetObject(ByVal dataObjectName As String) As Object
    Function GetIRGDataObject(ByVal objectName As String) As WelteLix.IRGDataObject

End Interface
