Imports System.Reflection

''' <summary>
''' Factory class to instanciate and return the relevant exporter based
''' on the item to be exported
''' </summary>

Public Class GardeLinMasterDataExportFactory

    ''' <summary>
    ''' Exporters are found only in the assembly that contains this factory.
    ''' </summary>
    Private ReadOnly _assembly As Assembly

    Public Sub New()
        _assembly = Assembly.GetExecutingAssembly()
    End Sub

    ''' <summary>
    ''' Gets an instance of a master data exporter.
    ''' </summary>
    ''' <param name="objectName">Name of the object.</param>
    ''' <returns>the object instance or nothing</returns>
    Public Function GetDataExporterInstance(objectName As String) As IGardeLinMasterDataExporter
        ' Returns Nothing when no type matches the name, ignoring case. A matching type needs
        ' a public parameterless constructor.
        Return _assembly.CreateInstance(objectName, True)
    End Function
End Class
