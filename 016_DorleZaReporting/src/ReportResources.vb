Imports System.ComponentModel
Imports System.Globalization

''' <summary>
''' Resource manager of the report designers whose .resx files are not kept: a text or object that
''' is not embedded reads as Nothing instead of throwing.
''' </summary>
Public Class ReportResources
    Inherits ComponentResourceManager

    Public Sub New(ByVal reportType As Type)
        MyBase.New(reportType)
    End Sub

    Public Overrides Function GetString(ByVal name As String, ByVal culture As CultureInfo) As String
        Return TryCast(GetObject(name, culture), String)
    End Function

    Public Overrides Function GetObject(ByVal name As String, ByVal culture As CultureInfo) As Object
        Try
            Return MyBase.GetObject(name, culture)
        Catch ex As Resources.MissingManifestResourceException
            Return Nothing
        End Try
    End Function

End Class
