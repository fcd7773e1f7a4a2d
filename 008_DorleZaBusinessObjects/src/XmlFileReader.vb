' Loads an XML file into a DataSet supplied by the caller and reports the outcome as a method
' result instead of throwing.
Imports System.IO
Imports System.Xml
Imports DorleZa.Interfaces
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Torvovia.Interfaces
Imports Torvovia.Core

Public Class XmlFileReader
    ''' <summary>
    ''' A missing file returns FileNotFound with the path in the message. Other failures, such as
    ''' malformed XML or access errors, return Exception with the exception's message.
    ''' </summary>
    Public Shared Function ReadXmlFileToDataSet(ByRef ds As DataSet, filePath As String) As IMethodResult
        Try
            If Not FileExists(filePath) Then
                Return New MethodResult(IMethodResult.MethodResultStatus.FileNotFound, $"Could not find the file at the specified location: {filePath}.")
            End If

            ' The file is opened read-only, and both the stream and the reader are disposed once
            ' ReadXml finishes or fails.
            Using stream As New FileStream(filePath, FileMode.Open, FileAccess.Read), reader = XmlReader.Create(stream)
                ds.ReadXml(reader)
            End Using
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Exception, ex.Message)
        End Try
    End Function
End Class
