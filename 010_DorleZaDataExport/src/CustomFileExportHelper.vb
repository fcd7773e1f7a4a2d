' Delivers a custom EDI export by email, by a saved file, by an SFTP upload, or by email together
' with one of the other two, and then finishes it through the export's CompleteExport.
' ExportEdiFile checks the format and delivery method, then picks a route from the delivery method
' type: ExportUsingEmail, ExportFile or ExportUsingFTP. Each route asks the export to build its
' file with CreateFile and then reads its FileStream. Combined routes email first and go on only
' if that step succeeded. Email goes out only through the caller's ShowEmailPrompt delegate, which
' gets the address, subject, body and attachments.
Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class CustomFileExportHelper

#Region "Nested Types"

    ''' <summary>
    ''' Carries one attachment to the ShowEmailPrompt delegate. The constructor always marks it as a
    ''' stream attachment and keeps the stream in the untyped Attachment property.
    ''' </summary>
    Public Class EmailAttachment
        Public Property AttachmentType As EmailManager.AttachmentType
        Public Property Attachment As Object
        Public Property ContentType As String
        Public Property Name As String

        Public Sub New(attachment As IO.Stream,
                       contentType As String,
                       fileName As String)

            Me.Attachment = attachment
            Me.AttachmentType = EmailManager.AttachmentType.Stream
            Me.ContentType = contentType
            Me.Name = fileName

        End Sub

    End Class

    ''' <summary>
    ''' Supplied by the caller to show or send the email. ExportUsingEmail turns a True return into
    ''' success and a False return into Cancelled.
    ''' </summary>
    Public Delegate Function ShowEmailPrompt(toAddress As String, subject As String, body As String,
                                             attachments As List(Of EmailAttachment)) As Boolean

#End Region ' Nested Types

#Region "Export Methods"

    ''' <summary>
    ''' Runs the whole export for one delivery method and returns the first failing result, or
    ''' CompleteExport's result when every step succeeds. A format id or delivery method id of zero
    ''' or less, or no delivery method at all, stops the export before any file is built.
    ''' </summary>
    Public Shared Function ExportEdiFile(instance As ICustomFileExport,
                                         deliveryMethod As EdiDeliveryMethod,
                                         Optional emailDelegate As ShowEmailPrompt = Nothing,
                                         Optional additionalFiles As IEnumerable(Of EmailAttachment) = Nothing) As IMethodResult

        If instance.CustomFileFormatId <= 0 OrElse
           deliveryMethod Is Nothing OrElse
           deliveryMethod.ID <= 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.InvalidData, "Please specify the EDI Format and Delivery Method.")
        End If

        ' A delivery method type that no case below matches keeps this result, so it goes straight
        ' on to the extra-file email and CompleteExport.
        Dim result As New MethodResult ' default will be success

        'Export

        Select Case deliveryMethod.EdiDeliveryMethodTypeId

            Case EdiDeliveryMethodType.EdiDeliveryMethodTypeIndex.Email
                result = ExportUsingEmail(instance, deliveryMethod, emailDelegate, additionalFiles)

            Case EdiDeliveryMethodType.EdiDeliveryMethodTypeIndex.FileExport
                result = ExportFile(instance, deliveryMethod.ExportFolder)

            Case EdiDeliveryMethodType.EdiDeliveryMethodTypeIndex.Ftp
                result = ExportUsingFTP(instance, deliveryMethod)

            ' Email goes first, and the file is saved only if that step succeeded. ExportFile then
            ' runs CreateFile a second time.
            Case EdiDeliveryMethodType.EdiDeliveryMethodTypeIndex.FileExportAndEmail
                result = ExportUsingEmail(instance, deliveryMethod, emailDelegate, additionalFiles)
                If result.IsSuccessful Then result = ExportFile(instance, deliveryMethod.ExportFolder)

            Case EdiDeliveryMethodType.EdiDeliveryMethodTypeIndex.FtpAndEmail
                result = ExportUsingEmail(instance, deliveryMethod, emailDelegate, additionalFiles)
                If result.IsSuccessful Then result = ExportUsingFTP(instance, deliveryMethod)
        End Select

        If Not result.IsSuccessful Then
            'Not successful, probably from an exception being thrown or the user cancelled the email dialog.
            Return result
        End If

        'Amended so email is attempted even if FTP fails.
        If Not IsEmailDeliveryMethod(deliveryMethod.EdiDeliveryMethodTypeId) Then
            ' File-only and FTP-only methods still email any extra files given. ExportUsingEmail
            ' skips the main file for these methods, so the email holds only the extra files.
            If additionalFiles IsNot Nothing AndAlso additionalFiles.Count > 0 Then
                Dim emailResult = ExportUsingEmail(instance, deliveryMethod, emailDelegate, additionalFiles)
                ' A sent or cancelled email does not stop the export. Any other status, such as a
                ' missing delegate, is returned and CompleteExport is skipped.
                Select Case emailResult.Result
                    Case IMethodResult.MethodResultStatus.Success,
                         IMethodResult.MethodResultStatus.Cancelled
                    Case Else
                        Return emailResult
                End Select

            End If

        End If

        Return instance.CompleteExport()

    End Function

    Public Shared Function ExportUsingEmail(instance As ICustomFileExport,
                                            deliveryMethod As EdiDeliveryMethod,
                                            emailDelegate As ShowEmailPrompt,
                                            Optional additionalFiles As IEnumerable(Of EmailAttachment) = Nothing) As IMethodResult

        ' Non-email methods with no extra files email nothing and report success. An empty but
        ' non-Nothing list still goes on to prompt an email.
        If Not IsEmailDeliveryMethod(deliveryMethod.EdiDeliveryMethodTypeId) AndAlso
           additionalFiles Is Nothing Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success) 'empty email is not posted
        End If

        Dim toAddress = deliveryMethod.EmailAddress
        Dim body = deliveryMethod.DefaultBody
        Dim subject = deliveryMethod.DefaultSubject
        Dim attachments As New List(Of EmailAttachment)

        ' When the registry setting is on, a despatch export gets a revised subject. Only the
        ' Revised property of the despatch whose id is KeyId is loaded, and a subject of Order 12
        ' becomes Revised: Order 12.
        If Registry.AppReg(instance.SysArgs).UseDorrotiaNADocs AndAlso TypeOf (instance) Is DespatchCustomFileExport Then
            Dim despatchID As Integer = instance.KeyId
            Dim dsp As New Despatch(instance.SysArgs)
            dsp.OpenRecordWithProperties(New Despatch.FilterArguments With {.Id = despatchID}, New String() {"Revised"})
            If dsp.Revised Then
                subject = "Revised: " & subject
            End If
            dsp = Nothing

        End If


        If IsEmailDeliveryMethod(deliveryMethod.EdiDeliveryMethodTypeId) Then
            'Add main file to attachments

            Dim createResult As IMethodResult = instance.CreateFile
            If Not createResult.IsSuccessful Then
                Return createResult
            End If

            ' The main attachment wraps the FileStream that CreateFile produced, together with the
            ' export's content type and file name.
            attachments.Add(New EmailAttachment(instance.FileStream, instance.EmailContentType, instance.GetFileName))

        End If

        'Add other attachments
        If additionalFiles IsNot Nothing Then
            additionalFiles.ToList.ForEach(Sub(x) attachments.Add(x))
        End If


        'Show email dialog.
        If emailDelegate IsNot Nothing Then
            ' With no delegate, no prompt is shown and the result is InvalidData.
            Return If(emailDelegate(toAddress, subject, body, attachments), New MethodResult, New MethodResult(IMethodResult.MethodResultStatus.Cancelled))
        Else
            Return New MethodResult(IMethodResult.MethodResultStatus.InvalidData, "ShowEmailPrompt Delegate has not been specified.")

        End If

    End Function

    ''' <summary>
    ''' Writes the built file under its sanitised name in exportFolder, replacing any file already
    ''' there. For header-and-lines CSV formats, each child format's file is appended to the same
    ''' file after the parent's content.
    ''' </summary>
    Public Shared Function ExportFile(instance As ICustomFileExport,
                                      exportFolder As String) As IMethodResult
        Dim fileResult As IMethodResult = instance.CreateFile
        If Not fileResult.IsSuccessful Then
            Return fileResult
        End If
        Dim exportFilePath As String
        Try
            Dim fileName As String = instance.GetFileName
            Dim sanitisedFileName As String = BusinessObjects.Util.SanitizeFileName(fileName)
            exportFilePath = IO.Path.Combine(exportFolder, sanitisedFileName)
            'Save file
            Using fs = New IO.FileStream(exportFilePath, IO.FileMode.Create)
                ' CopyTo copies only from the current position, so a stream left at its end would
                ' save an empty file.
                instance.FileStream.Position = 0 'Kludge
                instance.FileStream.CopyTo(fs)

                'Add all child export files
                Dim children As New List(Of ICustomFileExport)
                ' DirectCast needs a BaseCustomFileExport. Any other implementation throws here,
                ' and the catch returns that exception as the result.
                If DirectCast(instance, BaseCustomFileExport).CustomFileFormat.CustomFileFormatFileTypeId = CustomFileFormatFileType.CustomFileFormatFileTypeIndex.CsvFileHeaderAndLines Then
                    children.AddRange(GetChildFileFormats(instance))
                End If
                For Each childFormat In children
                    fileResult = childFormat.CreateFile
                    ' A failing child stops the copy and its result is returned. Content already
                    ' copied stays in the saved file.
                    If Not fileResult.IsSuccessful Then
                        Return fileResult
                    End If
                    childFormat.FileStream.Position = 0 'Kludge
                    childFormat.FileStream.CopyTo(fs)
                Next
                fs.Close()
            End Using
        Catch ex As Exception
            Return New MethodResult(ex)
        End Try
        fileResult = New MethodResult(IMethodResult.MethodResultStatus.Success) With
                                       {.SuccessMessage = $"Successfully saved EDI file to {exportFilePath}"}
        Return fileResult
    End Function

    ''' <summary>
    ''' Uploads the built stream over SFTP under the sanitised name, using the delivery method's
    ''' URL, credentials, export folder and TLS flag. An upload failure is returned unchanged, and a
    ''' success carries a message naming the URL.
    ''' </summary>
    Public Shared Function ExportUsingFTP(instance As ICustomFileExport,
                                          deliveryMethod As EdiDeliveryMethod) As IMethodResult

        Dim exportResult = instance.CreateFile
        If Not exportResult.IsSuccessful Then
            Return exportResult
        End If

        Dim fileName As String = instance.GetFileName
        Dim sanitisedFileName As String = BusinessObjects.Util.SanitizeFileName(fileName)

        exportResult = FtpFileUploader.UploadFileUsingSFTP(instance.FileStream, sanitisedFileName,
                                    deliveryMethod.EdiUrl, deliveryMethod.EdiUserName,
                                    deliveryMethod.EdiPassword, deliveryMethod.ExportFolder,
                                    deliveryMethod.UseTls)

        If Not exportResult.IsSuccessful Then
            Return exportResult
        End If

        exportResult = New MethodResult(IMethodResult.MethodResultStatus.Success) With
               {.SuccessMessage = String.Format("Successfully exported EDI via FTP to {0}", deliveryMethod.EdiUrl)}

        Return exportResult

    End Function

    ''' <summary>
    ''' Builds one child export per child format row found for the parent's format. Each child
    ''' shares the parent's SysArgs and record ids but takes the row's own CustomFileFormatId.
    ''' </summary>
    Public Shared Function GetChildFileFormats(parent As ICustomFileExport) As List(Of ICustomFileExport)

        Dim dt As DataTable = New CustomFileFormat(parent.SysArgs).FetchChildrenDataTableFromPrimaryFileId(Torvovia.Interfaces.Constants.EmptyDateValue, parent.CustomFileFormatId)
        Dim result As New List(Of ICustomFileExport)

        'Exported orders may be attached to an invoice or a sales invoice 
        'so we need to determine what type of export is required
        If dt.Rows.Count > 0 Then

            ' The export source is read once, from the first row, and applies to every row, so all
            ' the children get the same export type.
            Dim customFileFormatExportSourceId As Integer = dt.Rows(0).NzInt("CustomFileFormatExportSourceId")

            For Each row As DataRow In dt.Rows

                Dim childFileExport As ICustomFileExport

                Select Case customFileFormatExportSourceId
                    Case CustomFileFormatExportSource.CustomFileFormatExportSourceIndex.PurchaseOrders
                        childFileExport = New PurchaseOrderCustomFileExport(parent.SysArgs, parent.Ids, row.NzInt("CustomFileFormatId"))
                    Case CustomFileFormatExportSource.CustomFileFormatExportSourceIndex.PackagingPurchaseOrders
                        childFileExport = New PackagingPurchaseOrderCustomFileExport(parent.SysArgs, parent.Ids.ToList(), row.NzInt("CustomFileFormatId"))
                    Case CustomFileFormatExportSource.CustomFileFormatExportSourceIndex.SalesInvoice
                        childFileExport = New SalesInvoiceCustomFileExport(parent.SysArgs, parent.Ids.ToList(), row.NzInt("CustomFileFormatId"))
                    Case CustomFileFormatExportSource.CustomFileFormatExportSourceIndex.DebitInvoice
                        childFileExport = New DebitInvoiceCustomFileExport(parent.SysArgs, parent.Ids.ToList(), row.NzInt("CustomFileFormatId"))
                    Case CustomFileFormatExportSource.CustomFileFormatExportSourceIndex.CreditInvoice
                        childFileExport = New CreditInvoiceCustomFileExport(parent.SysArgs, parent.Ids.ToList(), row.NzInt("CustomFileFormatId"))
                    ' A source with no matching export type skips every row and gives an empty
                    ' list, as does a table with no rows.
                    Case Else
                        Continue For
                End Select

                result.Add(childFileExport)

            Next

        End If

        Return result

    End Function

#End Region ' Export Methods

#Region "Private Methods"

    ''' <summary>
    ''' True for the delivery method types that email the file: alone, or with an FTP upload or a
    ''' saved file.
    ''' </summary>
    Private Shared Function IsEmailDeliveryMethod(ByVal deliveryMethodTypeId As Integer) As Boolean
        Select Case deliveryMethodTypeId
            Case EdiDeliveryMethodType.EdiDeliveryMethodTypeIndex.Email,
                 EdiDeliveryMethodType.EdiDeliveryMethodTypeIndex.FtpAndEmail,
                 EdiDeliveryMethodType.EdiDeliveryMethodTypeIndex.FileExportAndEmail
                Return True
            Case Else
                Return False
        End Select
    End Function

#End Region

End Class
