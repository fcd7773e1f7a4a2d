' Exports DevExpress reports and delivers them by email, by FTP or to a file path, and runs
' scheduled processes that are found by reflection over the loaded assemblies. RunScheduledProcess
' and RunScheduledProcesses find a process object by its GUID, initialise it and run it, passing
' this scheduler in. ProcessSendTo exports a report to a temporary or final file and then hands it
' to the email or FTP helper. The system arguments given to the constructor reach every registry,
' FTP and process object the class creates. Every failure is written to the schedule log held by
' the shared schedule factory.
Option Explicit On
Option Strict On

Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports DevExpress.XtraReports.UI
Imports Torvovia.Interfaces.Constants
Imports System.Net
Imports System.Text
Imports DevExpress.XtraPrinting
Imports System.Reflection
Imports System.IO

Public Class RenreLorSchedule
    Implements Torvovia.Interfaces.IRenreLorSchedule

    ''' <summary>
    ''' System arguments from the constructor; AppRegistry, FtpAccess, ScheduleProcess and each
    ''' process object's Init all get these same arguments.
    ''' </summary>
    Protected mSysArgs As ISystemArguments


    Private Function CreateSMTPClientForScheduling(ByVal myAppRegistry As AppRegistry) As System.Net.Mail.SmtpClient
        ' A blank server is rejected here so the caller gets a clear message rather than a failure
        ' from the SMTP client.
        If myAppRegistry.SmtpServer.Length = 0 Then
            Throw New ApplicationException("SMTP Host Address is not set - check your application's settings.")
        End If

        Dim mySMTPClient As New Net.Mail.SmtpClient

        With mySMTPClient
            .Host = myAppRegistry.SmtpServer
            .Port = myAppRegistry.SmtpPort
            .EnableSsl = myAppRegistry.MailUseSsl
            ' Default Windows credentials and explicit credentials are mutually exclusive here:
            ' when user email is required, the scheduling sender's address and password become the
            ' login.
            .UseDefaultCredentials = Not (myAppRegistry.UserEmailRequired)
            If myAppRegistry.UserEmailRequired Then _
                .Credentials = New System.Net.NetworkCredential(myAppRegistry.SchedulingSendersEmailAddress, myAppRegistry.SchedulingSendersEmailPassword)
        End With

        Return mySMTPClient
    End Function


    Public Function ProcessSendTo(ByVal deliveryArgs As IRadDeliveryArguments) As Boolean Implements IRenreLorSchedule.ProcessSendTo
        Dim methodName As String = "RenreLorSchedule." & MethodBase.GetCurrentMethod.Name
        Dim rpt As XtraReport

        ' A report of any other type is logged and refused before any file is created.
        If Not TypeOf deliveryArgs.Report Is XtraReport Then
            _ScheduleFactory.AddLogItem(deliveryArgs.Process, methodName & " Error: rpt does not match the type of DevExpress.XtraReports.UI.XtraReport", ScheduleLogImportanceIndex.Error)
            Return False
        Else
            rpt = DirectCast(deliveryArgs.Report, XtraReport)
            With deliveryArgs

                Try
                    ' A delivery method that matches no case writes nothing but still reaches
                    ' Return True.
                    Select Case deliveryArgs.DeliveryMethodId
                        Case DeliveryMethodIndex.SendTo_Email
                            Dim tempFileName As String = String.Empty
                            Try
                                ' The temp name keeps the requested base name and extension and
                                ' inserts a yyMMdd_HHmmss timestamp, so "Sales.pdf" becomes
                                ' "Sales_<timestamp>.pdf" in the temp folder; the readable name is
                                ' what the recipient sees as the attachment name.
                                tempFileName = Path.Combine(Path.GetTempPath, Path.GetFileNameWithoutExtension(deliveryArgs.FileName) & "_" & DateAndTime.Now.ToString("yyMMdd_HHmmss") & Path.GetExtension(deliveryArgs.FileName))

                                ' The Finally below still runs on this early Return, so a failed
                                ' export's partial file is removed too.
                                If Not ExportToPath(.Process, .DeliveryFormatId, rpt, tempFileName) Then Return False
                                SendViaEmail(deliveryArgs, tempFileName)
                            Catch ex As Exception
                                ' SendViaEmail rethrows every error as a SystemException, so email
                                ' failures are logged here and turn into False.
                                _ScheduleFactory.AddLogItem(.Process, ex)
                                Return False
                            Finally
                                RemoveTempFileIfExists(tempFileName)
                            End Try


                        Case DeliveryMethodIndex.SendTo_FTP
                            ' GetTempFileName creates an empty file with a unique name, and the
                            ' export then writes over it; the FTP target name comes from FileName,
                            ' not from this temp name.
                            Dim tempFileName As String = Path.GetTempFileName
                            Try
                                If Not ExportToPath(.Process, .DeliveryFormatId, rpt, tempFileName) Then
                                    RemoveTempFileIfExists(tempFileName)
                                    Return False
                                End If

                                If Not SendToFTP(.Process _
                                                 , .FTPAccessId _
                                                 , .FileName _
                                                 , tempFileName) Then
                                    RemoveTempFileIfExists(tempFileName)
                                    Return False
                                End If

                            Catch ex As Exception
                                _ScheduleFactory.AddLogItem(.Process, ex)
                                Return False
                            End Try

                            ' Reached only after a successful upload, so the temp file is removed
                            ' on the success path as well as on both failure branches above.
                            RemoveTempFileIfExists(tempFileName)


                        Case DeliveryMethodIndex.SendTo_FilePath
                            ' The file path method exports straight to the final location, so
                            ' there is no temp file to clean up.
                            If Not ExportToPath(.Process, .DeliveryFormatId, rpt, .FullFileName) Then Return False
                    End Select

                    Return True

                Catch ex As Exception
                    ' After logging, control falls out of the function without a Return, so Visual
                    ' Basic returns the default value False.
                    _ScheduleFactory.AddLogItem(.Process, ex)
                End Try

            End With
        End If
    End Function

    ''' <summary>
    ''' Builds an HTML message with the exported file attached and sends it through the scheduling
    ''' SMTP client; any error is rethrown as a SystemException that keeps only the method name and
    ''' the original message.
    ''' </summary>
    Private Sub SendViaEmail(ByVal deliveryArgs As IRadDeliveryArguments, ByVal fileName As String)
        Try
            Dim myAppRegistry As New AppRegistry(mSysArgs)

            ' Checked before the message is built because the From address cannot be empty.
            If myAppRegistry.SchedulingSendersEmailAddress.Length = 0 Then _
                Throw New ApplicationException("Scheduling Senders Email Address not set.")

            Dim mail As New System.Net.Mail.MailMessage
            Dim SubscriptionName As String = deliveryArgs.Process.Subscription.SubscriptionName
            Dim BodyBuilder As New StringBuilder()

            'Set out the introduction to the report.
            BodyBuilder.Append(System.Environment.NewLine)
            ' IsBodyHtml is set below, so line breaks in the body come from the <BR> tags; the
            ' NewLine characters have no visible effect.
            BodyBuilder.Append("This is an automated email from " & My.Application.Info.ProductName & ". <BR>")
            BodyBuilder.Append("Please find attached a file named " & Path.GetFileName(fileName) & " which was created from a subscription called: " & SubscriptionName & System.Environment.NewLine)
            BodyBuilder.Append("<BR>")

            'Create the report attachment which we will include along with the message.
            Dim MailAttachment As Net.Mail.Attachment

            With mail
                .To.Add(deliveryArgs.EmailAddress)
                .From = New System.Net.Mail.MailAddress(myAppRegistry.SchedulingSendersEmailAddress)

                'Set the meta data on the email that we are going to send
                .Subject = SubscriptionName
                .Priority = System.Net.Mail.MailPriority.Normal
                .IsBodyHtml = True

                ' The pause of 6000 ms gives the exported file time to be fully written before it
                ' is opened as an attachment; an empty fileName sends the message without an
                ' attachment.
                If fileName.Length > 0 Then
                    'Sometimes take a while to write prior to emailing
                    System.Threading.Thread.Sleep(6000)
                    MailAttachment = New Net.Mail.Attachment(fileName)
                    .Attachments.Add(MailAttachment)
                End If
                .Body = BodyBuilder.ToString
            End With


            Try
                Using smtpClient = CreateSMTPClientForScheduling(myAppRegistry)
                    smtpClient.Send(mail)
                End Using
            Finally
                ' Disposing the MailMessage also releases its attachments, which frees the lock on
                ' the temp file so ProcessSendTo's Finally can delete it.
                mail.Dispose()
            End Try
        Catch ex As Exception
            Throw New SystemException(MethodBase.GetCurrentMethod.Name & " Error: " & ex.Message & ".")
        End Try
    End Sub


    ''' <summary>
    ''' Deletion errors are swallowed so that cleanup cannot replace the real success or failure of
    ''' a delivery.
    ''' </summary>
    Private Sub RemoveTempFileIfExists(ByVal tempFileName As String)
        If File.Exists(tempFileName) Then
            Try
                File.Delete(tempFileName)
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Replaces every character that is not a letter or digit, the extension dot included, so "Q1
    ''' Sales.pdf" becomes "Q1_Sales_pdf".
    ''' </summary>
    Private Function CleanFileName(ByVal fileName As String) As String
        Dim sb As New StringBuilder
        For Each ch As Char In fileName
            If Char.IsLetterOrDigit(ch) Then
                sb.Append(ch)
            Else
                sb.Append("_")
            End If
        Next
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Loads the FTP access record by id, builds the target URL and uploads the temp file under the
    ''' cleaned file name; returns False after logging when the record cannot be opened or the
    ''' upload throws.
    ''' </summary>
    Private Function SendToFTP(ByVal process As IRadScheduleProcess, ByVal ftpAccessId As Integer _
                               , ByVal ftpFileName As String, ByVal tempFileName As String) As Boolean
        Dim FtpAccess As New FtpAccess(mSysArgs)
        Dim mr As IMethodResult = FtpAccess.OpenRecord(ftpAccessId)
        Select Case mr.Result
            Case IMethodResult.MethodResultStatus.NoRecordFound
                _ScheduleFactory.AddLogItem(process, "Unable to open FTP Access Record where Id = " & ftpAccessId.ToString, ScheduleLogImportanceIndex.Error)

                Return False
            Case IMethodResult.MethodResultStatus.GeneralFailure
                _ScheduleFactory.AddLogItem(process, "Unable to open FTP Access Record where Id = " & ftpAccessId.ToString & ".  " & mr.ErrorMessage, ScheduleLogImportanceIndex.Error)
                Return False
            ' Every status other than the two failures above counts as success and goes on to the
            ' upload.
            Case Else
                With FtpAccess
                    Dim ftpAddress As String = Trim(.FtpAddress)

                    If InStr(ftpAddress.ToLower, "ftp://") = 0 Then _
                        ftpAddress = "ftp://" & ftpAddress
                    If ftpAddress.Substring(ftpAddress.Length - 1) <> "/" Then ftpAddress &= "/"

                    ' The cleaned name is appended to the URL, so spaces and slashes in the
                    ' subscription's file name cannot change the target path.
                    ftpFileName = CleanFileName(ftpFileName)
                    Dim fullFileName As String = ftpAddress & ftpFileName

                    Try
                        Dim SourceRequest As System.Net.FtpWebRequest = DirectCast(WebRequest.Create(fullFileName), FtpWebRequest)
                        SourceRequest.Credentials = New NetworkCredential(.FtpUsername, .FtpPassword)
                        SourceRequest.Method = WebRequestMethods.Ftp.UploadFile


                        ' The whole export is read into memory and written to the request stream
                        ' in one call.
                        Dim fileBuffer() As Byte = File.ReadAllBytes(tempFileName)
                        Using newStream As Stream = SourceRequest.GetRequestStream()
                            newStream.Write(fileBuffer, 0, fileBuffer.Length)
                            newStream.Close()
                            newStream.Dispose()
                        End Using

                        Return True
                    Catch ex As Exception
                        _ScheduleFactory.AddLogItem(process, ex)
                        Return False
                    End Try
                End With
        End Select
    End Function


    ''' <summary>
    ''' Writes the report in the requested format to fullFileName; returns True when no exception is
    ''' thrown, even for a format with no case here, and logs any exception and returns the default
    ''' False.
    ''' </summary>
    Private Function ExportToPath(ByVal process As IRadScheduleProcess, ByVal deliveryFmt As DeliveryFormatIndex, ByVal rpt As XtraReport _
        , ByVal fullFileName As String) As Boolean
        Try
            Select Case deliveryFmt
                Case DeliveryFormatIndex.PDF
                    ' Passing a typed Nothing selects the overload that takes export options, so
                    ' the library's default options are used.
                    rpt.ExportToPdf(fullFileName, DirectCast(Nothing, PdfExportOptions))
                Case DeliveryFormatIndex.CSV
                    rpt.ExportToCsv(fullFileName, DirectCast(Nothing, CsvExportOptions))
                Case DeliveryFormatIndex.Excel
                    rpt.ExportToXls(fullFileName, DirectCast(Nothing, XlsExportOptions))
                Case DeliveryFormatIndex.Xml
                    ' XML bypasses the report layout and writes the raw data source together with
                    ' its schema.
                    DataSourceToXML(rpt.DataSource, fullFileName)
            End Select
            Return True
        Catch ex As Exception
            _ScheduleFactory.AddLogItem(process, ex)
        End Try
    End Function

    ''' <summary>
    ''' Only DataSet and DataTable sources are written; any other data source produces no file, and
    ''' ExportToPath still reports success.
    ''' </summary>
    Private Sub DataSourceToXML(ByVal dataSource As Object, ByVal fullFileName As String)
        If TypeOf dataSource Is DataSet Then
            DirectCast(dataSource, DataSet).WriteXml(fullFileName, System.Data.XmlWriteMode.WriteSchema)
        ElseIf TypeOf dataSource Is DataTable Then
            DirectCast(dataSource, DataTable).WriteXml(fullFileName, XmlWriteMode.WriteSchema)

        End If
    End Sub


    Public ReadOnly Property ScheduleFactory As IRadScheduleFactory Implements IRenreLorSchedule.ScheduleFactory
        Get
            Return _ScheduleFactory
        End Get
    End Property
    ''' <summary>
    ''' Log sink shared by every method here, created once in the constructor from the same system
    ''' arguments.
    ''' </summary>
    Private _ScheduleFactory As IRadScheduleFactory


    Public Sub New(ByVal sysArgs As ISystemArguments)
        mSysArgs = sysArgs
        _ScheduleFactory = New ScheduleFactory(sysArgs)
    End Sub


    ''' <summary>
    ''' Opens the schedule process record, finds its process object by GUID, initialises it and runs
    ''' it; the result is logged and returned, and an exception becomes a new CodeError result.
    ''' </summary>
    Public Function RunScheduledProcess(ByVal scheduleProcessId As Integer _
                        , ByVal broadcastEvents As Boolean) As IMethodResult Implements IRenreLorSchedule.RunScheduledProcess

        Dim schedulePrc As New ScheduleProcess(mSysArgs)
        Dim obj As IRadProcessObject
        Dim mr As IMethodResult = schedulePrc.OpenRecord(scheduleProcessId)

        Select Case mr.Result
            Case IMethodResult.MethodResultStatus.Successful
                With schedulePrc
                    Try
                        With .Subscription
                            obj = WinUI.RenreLorSchedule.GetRadProcess(.RadProcessID)
                            If obj Is Nothing Then
                                Dim errMsg As String = "Unable to locate process object with GUID:" & .RadProcessID.ToString & "."
                                _ScheduleFactory.AddLogItem(schedulePrc, errMsg, ScheduleLogImportanceIndex.Error)
                                ' The opened record's result object is reused for the
                                ' NoRecordFound result, so the caller sees the process GUID in
                                ' ErrorMessage.
                                mr.Result = IMethodResult.MethodResultStatus.NoRecordFound
                                mr.ErrorMessage = errMsg
                                Return mr
                            End If

                            obj.Init(mSysArgs)

                            ' Passing Me gives the process object this scheduler, and with it the
                            ' delivery and logging members.
                            mr = obj.RunProcess(schedulePrc, Me, broadcastEvents)
                            _ScheduleFactory.AddLogItemProcessResult(schedulePrc, mr)
                            Return mr
                        End With
                    Catch ex As Exception
                        _ScheduleFactory.AddLogItem(schedulePrc, ex)

                        mr = New MethodResult
                        mr.Result = IMethodResult.MethodResultStatus.CodeError
                        mr.Exception = ex

                        Return mr
                    End Try
                End With
            ' Any status other than Successful is logged and returned unchanged without running
            ' anything.
            Case Else
                _ScheduleFactory.AddLogItemProcessResult(schedulePrc, mr)
                Return mr
        End Select

    End Function

    ''' <summary>
    ''' Returns the first loaded class implementing IRadProcessObject whose instance has a non-blank
    ''' name and the given GUID; Guid.Empty returns Nothing without scanning.
    ''' </summary>
    Public Shared Function GetRadProcess(ByVal radProcessID As Guid) As IRadProcessObject
        If radProcessID.Equals(Guid.Empty) Then
            Return Nothing
        Else
            Dim AsmList() As Assembly = GetListOfLoadedAssemblies()
            For Each asm In AsmList
                ' The interface is matched by simple name, and each match must have a public
                ' parameterless constructor, because CreateInstance runs on every candidate until
                ' one matches.
                Dim allClasses = From Type As System.Type In asm.GetTypes() Where Type.IsClass AndAlso Not Type.GetInterface("IRadProcessObject") Is Nothing

                For Each tp As System.Type In allClasses
                    Dim robject As IRadProcessObject = TryCast(System.Activator.CreateInstance(tp), IRadProcessObject)
                    If robject.RadProcessName.Length > 0 Then _
                        If robject.RadProcessID.Equals(radProcessID) Then Return robject
                Next
            Next
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Builds a Visual Basic Collection keyed by each process GUID string; two named process
    ''' classes with the same GUID make Add throw on the duplicate key.
    ''' </summary>
    Public Shared Function GetRadProcessObjects(ByVal assems As Assembly()) As Microsoft.VisualBasic.Collection
        Dim RadProcessObjects As New Microsoft.VisualBasic.Collection
        For Each asm In assems
            Dim allClasses = From Type As System.Type In asm.GetTypes() Where Type.IsClass AndAlso Not Type.GetInterface("IRadProcessObject") Is Nothing

            For Each tp As System.Type In allClasses
                Dim robject As IRadProcessObject = TryCast(System.Activator.CreateInstance(tp), IRadProcessObject)

                If robject.RadProcessName.Length > 0 Then RadProcessObjects.Add(robject, robject.RadProcessID.ToString)
            Next
        Next

        Return RadProcessObjects
    End Function

    ''' <summary>
    ''' ID and Name are added in this order because callers fill rows by index 0 and 1.
    ''' </summary>
    Private Shared Function CreateRadProcessObjectsDataTable() As DataTable
        Dim dtControls As New DataTable("dtRadProcessObjects")
        Dim col As New DataColumn("ID")
        col.DataType = GetType(Guid)
        col.DefaultValue = Guid.Empty
        dtControls.Columns.Add(col)
        col = New DataColumn("Name")
        col.DataType = GetType(String)

        col.DefaultValue = String.Empty
        dtControls.Columns.Add(col)

        Return dtControls
    End Function

    Private Shared Function GetListOfLoadedAssemblies() As Assembly()
        Return AppDomain.CurrentDomain.GetAssemblies()
    End Function

    ''' <summary>
    ''' Builds a lookup table of the schedulable, named process objects; a non-empty addItemText
    ''' adds a leading row with Guid.Empty, and the default Undefined subscription type turns off
    ''' the type filter.
    ''' </summary>
    Public Shared Function GetRadProcessObjectsAsDataTable(ByVal addItemText As String, Optional ByVal subscriptionTypeId As SubscriptionTypeIndex = SubscriptionTypeIndex.Undefined) As DataTable
        Dim dtControls As DataTable = CreateRadProcessObjectsDataTable()
        Dim dr As DataRow
        Dim useThisProcessObject As Boolean

        If addItemText.Length > 0 Then
            dr = dtControls.NewRow
            dr.Item(0) = Guid.Empty
            dr.Item(1) = addItemText
            dtControls.Rows.Add(dr)
        End If

        Dim AsmList() As Assembly = GetListOfLoadedAssemblies()
        For Each asm In AsmList
            Dim allClasses = From Type As System.Type In asm.GetTypes() Where Type.IsClass AndAlso Not Type.GetInterface("IRadProcessObject") Is Nothing

            For Each tp As System.Type In allClasses
                Dim robject As IRadProcessObject = TryCast(System.Activator.CreateInstance(tp), IRadProcessObject)

                ' And is not short-circuited in Visual Basic, so CanSchedule is read even when the
                ' name is blank.
                If (robject.RadProcessName.Length > 0) And robject.CanSchedule Then
                    If subscriptionTypeId = SubscriptionTypeIndex.Undefined Then
                        useThisProcessObject = True
                    Else
                        useThisProcessObject = (robject.SubscriptionTypeId = subscriptionTypeId)
                    End If

                    If useThisProcessObject Then
                        dr = dtControls.NewRow
                        dr.Item(0) = robject.RadProcessID
                        dr.Item(1) = robject.RadProcessName

                        dtControls.Rows.Add(dr)
                    End If
                End If
            Next
        Next

        Return dtControls
    End Function

    ''' <summary>
    ''' Linear search by GUID over the collection built by GetRadProcessObjects; returns Nothing if
    ''' no entry matches.
    ''' </summary>
    Private Function GetRadProcessObjectById(ByVal radProcessObjects As Microsoft.VisualBasic.Collection, ByVal radProcessId As Guid) As IRadProcessObject
        For Each radProcess As IRadProcessObject In radProcessObjects
            If radProcess.RadProcessID = radProcessId Then Return radProcess
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Runs every schedule process the factory reports as due; the process objects are found once
    ''' for the whole batch rather than per process.
    ''' </summary>
    Public Sub RunScheduledProcesses() Implements IRenreLorSchedule.RunScheduledProcesses
        Dim schedulePrcs As List(Of IRadScheduleProcess) = _ScheduleFactory.GetScheduleProcessesDue
        Dim mr As IMethodResult

        Dim radProcessObjects As Microsoft.VisualBasic.Collection = WinUI.RenreLorSchedule.GetRadProcessObjects(WinUI.RenreLorSchedule.GetListOfLoadedAssemblies)

        For Each schedulePrc As IRadScheduleProcess In schedulePrcs
            With schedulePrc
                ' The Try sits inside the loop, so one failing process is logged and the remaining
                ' due processes still run.
                Try
                    With .Subscription
                        ' Collection.Item throws for a missing key, so a subscription naming an
                        ' unknown GUID ends up in the Catch below and is logged there.
                        Dim tmpObj As IRadProcessObject = DirectCast(radProcessObjects.Item(.RadProcessID.ToString), IRadProcessObject)

                        Dim obj As IRadProcessObject = GetRadProcessObjectById(radProcessObjects, .RadProcessID)

                        obj.Init(mSysArgs)

                        ' Scheduled runs never broadcast events, unlike RunScheduledProcess, whose
                        ' caller chooses.
                        mr = obj.RunProcess(schedulePrc, Me, False)
                        ' The process result is logged only when the subscription enables logging,
                        ' while exceptions are always logged.
                        If .LogEnabled Then _ScheduleFactory.AddLogItemProcessResult(schedulePrc, mr)
                    End With
                Catch ex As Exception
                    _ScheduleFactory.AddLogItem(schedulePrc, ex)
                End Try
            End With
        Next
    End Sub

    ''' <summary>
    ''' Row style handler for a log grid: the importance value in column columnIndex sets the row
    ''' colour, orange for Warning and orange-red for Error, and other values keep the default
    ''' appearance.
    ''' </summary>
    Public Shared Sub SetImportanceDrawingColour(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowStyleEventArgs, ByVal columnIndex As Integer)
        Dim View As DevExpress.XtraGrid.Views.Grid.GridView = CType(sender, DevExpress.XtraGrid.Views.Grid.GridView)
        ' Guards against an index beyond the grid's columns, so a grid without that column is left
        ' unstyled rather than throwing.
        If View.Columns.Count > columnIndex Then
            Dim importanceId As ScheduleLogImportanceIndex = CType(View.GetRowCellValue(e.RowHandle, View.Columns(columnIndex)), ScheduleLogImportanceIndex)
            Select Case importanceId
                Case ScheduleLogImportanceIndex.Warning
                    e.Appearance.BackColor = Color.Orange
                Case ScheduleLogImportanceIndex.Error
                    e.Appearance.BackColor = Color.OrangeRed
            End Select
        End If
    End Sub
End Class
