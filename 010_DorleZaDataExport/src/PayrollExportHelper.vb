' Routes a payroll DataSet to its destination and writes it as CSV through CsvFileWriter. A
' positive delivery method ID in the registry takes priority: that method's record is opened and,
' by its type, the CSV is written to its folder or built in memory and uploaded by SFTP. Otherwise
' the file goes to the folder passed in, or to the registry's payroll export folder when none is
' passed. Export turns any exception on these paths into a failed result.
Imports System.IO
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class PayrollExportHelper

    ''' <summary>
    ''' Exports payroll file to agreed *or* overriding destination
    ''' </summary>
    Friend Shared Function Export(sysArgs As ISystemArguments, dataSet As DataSet, fileName As String, Optional payrollFolder As String = "") As IMethodResult
        Dim deliveryMethodId = Registry.AppReg(sysArgs).PayrollDeliveryMethodId
        Try
            ' For example, a registry ID of 3 sends the data by delivery method 3 and ignores
            ' payrollFolder, even when a folder was passed in.
            If deliveryMethodId > 0 Then
                Return ExportUsingDeliveryMethod(sysArgs, dataSet, deliveryMethodId, fileName)
            Else
                ' If a specific folder has been passed in then export to that (One-Off), else export to the Payroll Export Folder
                If String.IsNullOrWhiteSpace(payrollFolder) Then
                    Return ExportToFile(sysArgs, dataSet, Registry.AppReg(sysArgs).PayrollExportFolder, fileName)
                Else
                    Return ExportToFile(sysArgs, dataSet, payrollFolder, fileName)
                End If
            End If
        Catch ex As Exception
            Return New MethodResult(ex)
        End Try
    End Function


#Region "Export Variations"

    Protected Shared Function ExportUsingDeliveryMethod(sysArgs As ISystemArguments, _
                                         dataSet As DataSet, _
                                         deliveryMethodId As Integer, _
                                         fileName As String) As IMethodResult
        Dim deliveryMethod As New EdiDeliveryMethod(sysArgs)
        Dim result = deliveryMethod.OpenRecord(deliveryMethodId)
        ' A record that fails to open is thrown, and Export turns it into a failed result.
        If Not result.IsSuccessful Then result.Throw
        result = Nothing

        Select Case deliveryMethod.EdiDeliveryMethodTypeId

            Case EdiDeliveryMethodType.EdiDeliveryMethodTypeIndex.FileExport
                result = CreateCsvFile(sysArgs, dataSet, deliveryMethod.ExportFolder, fileName)

            Case EdiDeliveryMethodType.EdiDeliveryMethodTypeIndex.Ftp
                result = ExportUsingFTP(sysArgs, dataSet, deliveryMethod, fileName)

            Case Else
                ' Types other than file export and FTP throw here, and Export catches the
                ' exception.
                Throw New NotImplementedException("This exporter does not support this delivery method type.")
        End Select
        Return result

    End Function


    Protected Shared Function ExportToFile(sysArgs As ISystemArguments, _
                                         dataSet As DataSet, _
                                         exportFolder As String, _
                                         fileName As String) As IMethodResult

        Return CreateCsvFile(sysArgs, dataSet, exportFolder, fileName)
    End Function


    Protected Shared Function ExportUsingFTP(sysArgs As ISystemArguments,
                                           dataSet As DataSet,
                                           deliveryMethod As EdiDeliveryMethod,
                                           fileName As String) As IMethodResult


        Dim memoryStream As New MemoryStream()
        Try
            ' Passing the stream makes the CSV be built in memory, so nothing is written to disk
            ' before the upload.
            Dim result = CreateCsvFile(sysArgs, dataSet, memoryStream:=memoryStream)
            If Not result.IsSuccessful Then Return result

            BusinessObjects.Util.SanitizeFileName(fileName)
            result = FtpFileUploader.UploadFileUsingSFTP(memoryStream, fileName, deliveryMethod.EdiUrl,
                                                    deliveryMethod.EdiUserName, deliveryMethod.EdiPassword, deliveryMethod.ExportFolder,
                                                    deliveryMethod.UseTls)

            If Not result.IsSuccessful Then Return result

        Catch ex As Exception
            Return New MethodResult(ex)
        Finally
            ' The Finally block runs on every path, including the early returns, so the stream is
            ' always released.
            If memoryStream IsNot Nothing Then
                memoryStream.Close()
                memoryStream.Dispose()
            End If
        End Try

        ' Reached only when both the CSV build and the upload succeeded.
        Dim mRes = New MethodResult(IMethodResult.MethodResultStatus.Success)
        mRes.SuccessMessage = $"Successfully exported EDI via FTP to {deliveryMethod.EdiUrl}"
        Return mRes
    End Function

#End Region

    Protected Shared Function CreateCsvFile(sysArgs As ISystemArguments,
                                          exportDs As DataSet,
                                          Optional exportFolder As String = "",
                                          Optional fileName As String = "",
                                          Optional ByRef memoryStream As MemoryStream = Nothing) As IMethodResult
        Try
            Dim csvExporter = New CsvFileWriter(exportDs, exportFolder, fileName)

            ' The presence of a stream chooses the mode: without one, the writer creates a file
            ' from the folder and name.
            If memoryStream Is Nothing Then
                Return csvExporter.CreateCsvFile()
            Else
                Return csvExporter.CreateCsvFileAsStream(memoryStream)
            End If

        Catch ex As Exception

            ' Writer errors are reported as DatabaseError with the exception message.
            Return New MethodResult(IMethodResult.MethodResultStatus.DatabaseError, ex.Message)

        End Try
    End Function

End Class
