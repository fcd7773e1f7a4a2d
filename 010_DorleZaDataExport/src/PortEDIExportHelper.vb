' Builds the port EDI XML for one despatch and delivers it either as an email attachment or by
' SFTP upload, chosen by an application registry flag. Each route builds its document through a
' new PortEDIExport, and any error text it reports becomes a MethodResultException.
' CreateAndSendEDI turns any exception from either route into False plus an error message.
Imports System.IO
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class PortEDIExportHelper

    Private _sysArgs As ISystemArguments

    Public Sub New(SysArgs As ISystemArguments)
        _sysArgs = SysArgs
    End Sub

    ''' <summary>
    ''' A negative despatch id fails the CUInt conversion with an overflow exception, which is
    ''' caught here like any other failure. errMsg is left untouched on success.
    ''' </summary>
    Public Function CreateAndSendEDI(despatchId As Integer, ByRef errMsg As String) As Boolean
        Try
            If Registry.AppReg(_sysArgs).PortEDIUseSFTP Then
                UploadToSFTP(CUInt(despatchId))
            Else
                EmailEdiFile(despatchId)
            End If
        Catch ex As Exception
            errMsg = ex.Message
            Return False
        End Try

        Return True
    End Function

    Public Sub EmailEdiFile(despatchId As Integer)

        'Create Stream
        Dim exporter As PortEDIExport = New PortEDIExport(_sysArgs, despatchId)
        ' The out parameter replaces the exporter built above with the instance that produced the
        ' stream, so Despatch and FileName below describe the attached document.
        Dim ediStream = CreateEdiFileAsStream(CUInt(despatchId), exporter)

        Dim despatch = exporter.Despatch

        'Send Mail
        Dim toAddresses = New List(Of String) From {Registry.AppReg(_sysArgs).PortEDIEmail}
        Dim ccAddresses = String.Empty
        ' Joins despatch reference, container number and a 14-digit local timestamp with
        ' underscores; for example, references D1 and C2 give D1_C2_ followed by the time.
        Dim emailSubject = String.Format("{0}_{1}_{2}",
                                         despatch.DespatchRef,
                                         despatch.ContainerNumber,
                                         Now.ToString("yyyyMMddHHmmss"))
        Dim fileName = exporter.FileName

        Dim mailer = New PortEdiEmailManager(_sysArgs)
        mailer.CreateMailMessage(toAddresses, ccAddresses, emailSubject, "", "")
        mailer.AddAttachment(New Tuple(Of Stream, String, String)(ediStream, fileName, "application/xml"))
        mailer.SendMailMessage()


    End Sub

    ''' <summary>
    ''' Writes the XML to a local folder, uploads it over port 22, then deletes the local copy. If
    ''' the upload throws, deletion is skipped and the file stays on disk.
    ''' </summary>
    Public Sub UploadToSFTP(despatchId As UInteger)
        Dim appReg = Registry.AppReg(_sysArgs)
        'Save XML File
        Dim filePath = System.IO.Path.Combine(appReg.PortEDISFTPDictionary, DateTime.Now.ToString("ddMMyyyy_HHmmss") & ".xml")
        CreateEdiFile(despatchId, filePath)

        'Upload to Sftp
        FtpFileUploader.UploadFileUsingSFTP(filePath,
                                            appReg.PortEDISFTPHost,
                                            appReg.PortEDIUsername,
                                            appReg.PortEDIPassword,
                                            appReg.PortEDIRemoteDirectory,
                                            True,
                                            22UI,
                                            "")

        'Delete local xml file
        DeleteEdiFile(filePath)
    End Sub

    Private Function CreateEdiFileAsStream(despatchId As UInteger, <System.Runtime.InteropServices.Out()> Optional ByRef exporter As PortEDIExport = Nothing) As MemoryStream
        'Create file
        Dim mr = New MethodResult()

        exporter = New PortEDIExport(_sysArgs, CInt(despatchId))
        exporter.CreateFile(mr.ErrorMessage)
        ' CreateFile signals failure only by writing text into the error message; any non-empty
        ' text becomes a Fail result wrapped in an exception.
        If mr.ErrorMessage.Length > 0 Then
            mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Fail
            Throw New MethodResultException(mr)
        End If

        'Load Xml into stream
        Dim outputStream = New MemoryStream()
        exporter.XML.Save(outputStream)
        Return outputStream

    End Function

    Private Sub CreateEdiFile(despatchId As UInteger, filePath As String)
        'Create File
        Dim mr = New MethodResult()
        Dim exporter = New PortEDIExport(_sysArgs, CInt(despatchId))
        exporter.CreateFile(mr.ErrorMessage)
        If mr.ErrorMessage.Length > 0 Then
            mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Fail
            Throw New MethodResultException(mr)
        End If

        'Save Xml Document to file
        Using fileStream As StreamWriter = System.IO.File.CreateText(filePath)
            ' File.CreateText creates the file at filePath, or overwrites it if it exists, before
            ' the XML is written.
            exporter.XML.Save(fileStream)
            fileStream.Close()
        End Using
    End Sub

    Private Sub DeleteEdiFile(filePath As String)
        ' File.Delete raises no error when the file is already absent.
        System.IO.File.Delete(filePath)
    End Sub
End Class
