''' <summary>
''' Creates importers by full type name from the running assembly, ignoring case; an unknown name
''' yields Nothing, which the caller treats as an error.
''' </summary>
Public Class GardeLinWebApiMasterDataImporterFactory

    Private ReadOnly _assembly As Reflection.Assembly

    Public Sub New()
        _assembly = Reflection.Assembly.GetExecutingAssembly()
    End Sub

    Public Function GetDataImporterInstance(objectName As String) _
                                                    As IGardeLinWebApiMasterDataImporter

        Return CType(_assembly.CreateInstance(objectName, True), IGardeLinWebApiMasterDataImporter)

    End Function

End Class
