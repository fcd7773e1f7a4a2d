' Picks a sales invoice importer by file format and runs it on one file. The constructor stores
' its arguments and builds the importer at once, so ImportFile can be called right after
' construction and folds every outcome into a MethodResult.
Imports System.ComponentModel
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus
Imports DorleZa.BusinessObjects.SalesInvoiceFileImportFormat.SalesInvoiceFileImportFormatIndex


Public Class SalesInvoiceImportHelper

    Private importer As ISalesInvoiceImport
    Private _sysArgs As ISystemArguments
    Private _fileFormatId As DorleZa.BusinessObjects.SalesInvoiceFileImportFormat.SalesInvoiceFileImportFormatIndex
    Private _filePath As String
    Private _messageId As Long
    Public Sub New(sysArgs As ISystemArguments, fileFormatId As DorleZa.BusinessObjects.SalesInvoiceFileImportFormat.SalesInvoiceFileImportFormatIndex,
                   filePath As String, messageId As Long)
        _sysArgs = sysArgs
        _fileFormatId = fileFormatId
        _filePath = filePath
        _messageId = messageId
        Call CreateImporterInstance()
    End Sub

    Public Function ImportFile(Optional ByRef worker As BackgroundWorker = Nothing) As IMethodResult
        Try
            Dim result As IMethodResult = importer.ImportSalesInvoice(_filePath, worker)
            ' A non-successful result is rethrown so that it follows the same path as an importer
            ' exception: both return status Exception with the message.
            If result.Result <> MethodResultStatus.Successful Then
                Throw New Exception(result.ErrorMessage)
            End If
        Catch ex As Exception
            Return New MethodResult(MethodResultStatus.Exception, ex.Message)
        End Try
        Return New MethodResult(MethodResultStatus.Successful)
    End Function

    Private Sub CreateImporterInstance()

        Select Case _fileFormatId
            Case = MG
                importer = New MGSalesInvoiceImporter(_sysArgs)
                ' MessageId is set here, before any ImportSalesInvoice call, so the importer has
                ' it when ImportFile runs.
                importer.MessageId = _messageId
            Case Else
                ' Any format other than MG leaves importer as Nothing; ImportFile's call then
                ' throws inside its Try and returns an Exception result.
                importer = Nothing
        End Select
    End Sub

End Class
