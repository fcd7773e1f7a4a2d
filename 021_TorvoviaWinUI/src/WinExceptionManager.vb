Imports System.IO
Imports System.Data.SqlClient
Imports System.Threading
Imports Torvovia.Core.BaseExceptionManager

'**Now follows the actual Exception Manager code**
Public Class WinExceptionManager
    Inherits Torvovia.Core.BaseExceptionManager
    ''' <summary>
    ''' True while the handlers are attached. StopHandling runs only when this is True.
    ''' </summary>
    Private Shared mIsHandled As Boolean = False
    Private Shared mWriteToTempFile As Boolean = False
    Private Shared mWriteToEventLog As Boolean = True

    '   Called if you want to write the exception detail to a file
    Public Shared Property WriteToTempFile() As Boolean
        Get
            WriteToTempFile = mWriteToTempFile
        End Get
        Set(ByVal Value As Boolean)
            mWriteToTempFile = Value
        End Set
    End Property

    '   Called if you want to write the exception data to Application Event Log
    Public Shared Property WriteToEventLog() As Boolean
        Get
            WriteToEventLog = mWriteToEventLog
        End Get
        Set(ByVal Value As Boolean)
            mWriteToEventLog = Value
        End Set
    End Property

    '   Temporary file holding exceptions
    Public Shared ReadOnly Property TempExceptionLogFileName() As String
        Get
            ' One log file per product in the user's temp folder, e.g. "Orders_CrashLog.txt".
            TempExceptionLogFileName = Path.Combine(Path.GetTempPath, System.Windows.Forms.Application.ProductName & "_CrashLog.txt")
        End Get
    End Property
    Public Shared Property CatchUnhandledErrors() As Boolean
        Get
            CatchUnhandledErrors = mIsHandled
        End Get
        Set(ByVal Value As Boolean)
            ' True calls StartHandling only while the handlers are not yet attached.
            If Value = True Then
                If Not mIsHandled Then StartHandling()
            Else
                If mIsHandled = True Then
                    StopHandling()
                End If
            End If
        End Set
    End Property
    Public Shared Sub StartHandling()
        AddHandler System.Windows.Forms.Application.ThreadException, AddressOf ThreadExceptionHandler
        ' This must run before the application creates its first window, or it throws
        ' InvalidOperationException.
        System.Windows.Forms.Application.SetUnhandledExceptionMode(UnhandledExceptionMode.CatchException)
        ' Covers exceptions on threads other than the UI thread. The process still ends after
        ' this handler returns.
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf UnhandledExceptionHandler
        mIsHandled = True
    End Sub

    Public Shared Sub StopHandling()

        RemoveHandler System.Windows.Forms.Application.ThreadException, AddressOf ThreadExceptionHandler
        RemoveHandler AppDomain.CurrentDomain.UnhandledException, AddressOf UnhandledExceptionHandler
        mIsHandled = False
    End Sub
    Public Overloads Shared Function ReportException(ByVal objException As Exception) As Boolean
        Return ReportException(objException, "")
    End Function

    Public Overloads Shared Function ReportException(ByVal objException As Exception, ByVal whatUserWasDoing As String) As Boolean
        Dim objErrorForm As ErrorHandlerForm
        objErrorForm = New ErrorHandlerForm
        objErrorForm.lblMain.Text = objException.Message
        objErrorForm.txtDetails.Text = ExceptionToString(objException)
        objErrorForm.ShowDialog()
        objErrorForm.Dispose()
    End Function

    '   Handle the System.Windows.Forms.Application.ThreadException event
    Public Shared Sub ThreadExceptionHandler(ByVal sender As Object, ByVal e As System.Threading.ThreadExceptionEventArgs)
        GenericExceptionHandler(e.Exception)
    End Sub

    '   Handle other exceptions
    Private Shared Sub UnhandledExceptionHandler(ByVal sender As Object, ByVal args As UnhandledExceptionEventArgs)
        GenericExceptionHandler(CType(args.ExceptionObject, Exception))
    End Sub

    '   You may modify this method to add your own unhandled exception processing
    '   Try to save data, ask the user to save any data etc.,etc.
    Private Shared Sub GenericExceptionHandler(ByVal objException As Exception)
        ' Check to see if the error message should be written to a file.
        If WriteToTempFile Then
            ' The file is read in full and rewritten with the new exception appended after two
            ' blank lines, so it grows with every crash. If the read fails, the file is
            ' rewritten holding only this exception.
            Try
                Dim ExistingContents As String = ""
                Try
                    If File.Exists(TempExceptionLogFileName) Then
                        ExistingContents = My.Computer.FileSystem.ReadAllText(TempExceptionLogFileName)
                    End If
                Catch
                    '   Do nothing I guess!!
                End Try
                ' False overwrites the file, because the old contents are already included in
                ' the text being written.
                My.Computer.FileSystem.WriteAllText(TempExceptionLogFileName, ExistingContents & vbCrLf & vbCrLf & ExceptionToString(objException), False)
            Catch ex As Exception
                '   Do nothing I guess!!
            End Try
        End If

        ' If this dll is being used from a service, an event log should be written to to denote the error.
        If WriteToEventLog Then
            ' Writing to the event log can fail when the product name is not a registered
            ' source and the process may not create it. The failure is ignored so the error
            ' dialog still shows.
            Try
                EventLog.WriteEntry(System.Windows.Forms.Application.ProductName, objException.Message, EventLogEntryType.Error)
            Catch ex As Exception
                '   Do nothing I guess!!
            End Try
        End If
        ' The dialog is shown last, so the logs are already written even if the user ends the
        ' application from it.
        ReportException(objException)

    End Sub
    Private Shared Sub KillApp()
        Process.GetCurrentProcess.Kill()
    End Sub
End Class
